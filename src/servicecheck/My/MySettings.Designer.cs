using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace ServiceCheck.My
{
    [global::System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "14.0.0.0")]
    [global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Advanced)]
    sealed class MySettings : global::System.Configuration.ApplicationSettingsBase
    {

        static MySettings defaultInstance = ((MySettings)(global::System.Configuration.ApplicationSettingsBase.Synchronized(new MySettings())));

        public static MySettings Default
        {
            get
            {
                return defaultInstance;
            }
        }
                
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("EDKB12WS")]
        public string Service1
        {
            get
            {
                return Conversions.ToString(this["Service1"]);
            }
            set
            {
                this["Service1"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("data source=dbserver.example;initial catalog=edoka;integrated security=SSPI;persist s" +
            "ecurity info=false;workstation id=;packet size=4096;user id=sa;password=<password>\r" +
            "\n\r\n")]
        public string ConnectionString
        {
            get
            {
                return Conversions.ToString(this["ConnectionString"]);
            }
            set
            {
                this["ConnectionString"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("admin@company.example")]
        public string NOKMail
        {
            get
            {
                return Conversions.ToString(this["NOKMail"]);
            }
            set
            {
                this["NOKMail"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("INT")]
        public string Umgebung
        {
            get
            {
                return Conversions.ToString(this["Umgebung"]);
            }
            set
            {
                this["Umgebung"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("EDKB04")]
        public string Service2
        {
            get
            {
                return Conversions.ToString(this["Service2"]);
            }
            set
            {
                this["Service2"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("EDKB08WS")]
        public string Service3
        {
            get
            {
                return Conversions.ToString(this["Service3"]);
            }
            set
            {
                this["Service3"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("EDKB07WS")]
        public string Service4
        {
            get
            {
                return Conversions.ToString(this["Service4"]);
            }
            set
            {
                this["Service4"] = value;
            }
        }
    }

}
