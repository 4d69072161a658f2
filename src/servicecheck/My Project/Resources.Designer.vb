Namespace My.Resources
    ' The tray icons, embedded from ..\Resources\*.ico: all services up, some down, all down.
    Friend Module Resources
        Private Function GetIcon(ByVal name As String) As System.Drawing.Icon
            Return New System.Drawing.Icon(GetType(Resources).Assembly.GetManifestResourceStream(name + ".ico"))
        End Function

        Friend ReadOnly Property running() As System.Drawing.Icon
            Get
                Return GetIcon("running")
            End Get
        End Property

        Friend ReadOnly Property running_orange() As System.Drawing.Icon
            Get
                Return GetIcon("running_orange")
            End Get
        End Property

        Friend ReadOnly Property _stop() As System.Drawing.Icon
            Get
                Return GetIcon("stop")
            End Get
        End Property
    End Module
End Namespace
