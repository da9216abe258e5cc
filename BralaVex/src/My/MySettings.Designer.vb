Option Strict On
Option Explicit On


Namespace My
    
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "16.10.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST58.example\INST58;Initial Catalog=CheckHouse;Persist Security Info=True;User ID=sa")>  _
        Public ReadOnly Property CheckHouseConnectionString() As String
            Get
                Return CType(Me("CheckHouseConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST39.example\INST39;Initial Catalog=CheckHouse;User ID=sa")>  _
        Public ReadOnly Property CheckHouseConnectionString1() As String
            Get
                Return CType(Me("CheckHouseConnectionString1"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST39.example\INST39;Initial Catalog=CheckHouse;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property CheckHouseConnectionString2() As String
            Get
                Return CType(Me("CheckHouseConnectionString2"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST58.example\INST58;Initial Catalog=CheckHouse;Persist Security Info=True;User ID=SA")>  _
        Public ReadOnly Property CheckHouseConnectionString3() As String
            Get
                Return CType(Me("CheckHouseConnectionString3"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST39.example\INST39;Initial Catalog=CheckHouse;Persist Security Info=True;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property CheckHouseConnectionString4() As String
            Get
                Return CType(Me("CheckHouseConnectionString4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST53.example\INST53;Initial Catalog=CHECKHOUSE;Persist Security Info=True;User ID=SA;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property CHECKHOUSEConnectionString5() As String
            Get
                Return CType(Me("CHECKHOUSEConnectionString5"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST58.example\INST58;Initial Catalog=CheckHouse;Persist Security Info=True;User ID=SA;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property CheckHouseConnectionString6() As String
            Get
                Return CType(Me("CheckHouseConnectionString6"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST53.example\INST53;Initial Catalog=CheckHouse;User ID=SA;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property CheckHouseConnectionString7() As String
            Get
                Return CType(Me("CheckHouseConnectionString7"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST53.example\INST53;Initial Catalog=CheckHouse_new;Persist Security Info=True;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property CheckHouse_newConnectionString() As String
            Get
                Return CType(Me("CheckHouse_newConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST53.example\INST53;Initial Catalog=CheckHouse;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property CheckHouseConnectionString8() As String
            Get
                Return CType(Me("CheckHouseConnectionString8"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST53.example\INST53;Initial Catalog=CheckHouse;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property DataSourceConnectionString() As String
            Get
                Return CType(Me("DataSourceConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST53.example\INST53;Initial Catalog=CheckHouse;Persist Security Info=True;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property CheckHouseConnectionString9() As String
            Get
                Return CType(Me("CheckHouseConnectionString9"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST53.example\INST53;Initial Catalog=checkhouse;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property checkhouseConnectionString10() As String
            Get
                Return CType(Me("checkhouseConnectionString10"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST53.example\INST53;Initial Catalog=checkhouse;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property checkhouseConnectionString11() As String
            Get
                Return CType(Me("checkhouseConnectionString11"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST53.example\INST53;Initial Catalog=checkhouse;Persist Security Info=True;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property checkhouseConnectionString12() As String
            Get
                Return CType(Me("checkhouseConnectionString12"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST53.example\INST53;Initial Catalog=CheckHouse;Persist Security Info=True;User ID=sa")>  _
        Public ReadOnly Property CheckHouseConnectionString13() As String
            Get
                Return CType(Me("CheckHouseConnectionString13"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=dbhost53.example\inst53;Initial Catalog=CHECKHOUSE;Persist Security Info=True;User ID=sa")>  _
        Public ReadOnly Property CHECKHOUSEConnectionString14() As String
            Get
                Return CType(Me("CHECKHOUSEConnectionString14"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=dbhost53.example\inst53;Initial Catalog=CheckHouse;Persist Security Info=True;User ID=sa")>  _
        Public ReadOnly Property CheckHouseConnectionString15() As String
            Get
                Return CType(Me("CheckHouseConnectionString15"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=dbhost53.example\inst53;Initial Catalog=CHECKHOUSE;Persist Security Info=True;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property CHECKHOUSEConnectionString16() As String
            Get
                Return CType(Me("CHECKHOUSEConnectionString16"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST53.example\INST53;Initial Catalog=CH_New;Persist Security Info=True;User ID=sa")>  _
        Public ReadOnly Property CH_NewConnectionString() As String
            Get
                Return CType(Me("CH_NewConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST53.example\INST53;Initial Catalog=checkhouse_test;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property checkhouse_testConnectionString() As String
            Get
                Return CType(Me("checkhouse_testConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST53.example\INST53;Initial Catalog=CheckHouse_Test;User ID=sa")>  _
        Public ReadOnly Property CheckHouse_TestConnectionString1() As String
            Get
                Return CType(Me("CheckHouse_TestConnectionString1"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST53.example\INST53;Initial Catalog=CheckHouse_Test;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property CheckHouse_TestConnectionString2() As String
            Get
                Return CType(Me("CheckHouse_TestConnectionString2"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST53.example\INST53;Initial Catalog=Checkhouse;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property CheckhouseConnectionString17() As String
            Get
                Return CType(Me("CheckhouseConnectionString17"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST53.example\INST53;Initial Catalog=Checkhouse;Persist Security Info=True;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property CheckhouseConnectionString18() As String
            Get
                Return CType(Me("CheckhouseConnectionString18"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST53.example\INST53;Initial Catalog=CH_ClientDB_test;User ID=SA;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property CH_ClientDB_testConnectionString() As String
            Get
                Return CType(Me("CH_ClientDB_testConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST58.example;Initial Catalog=CheckHouse;User ID=SA;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property CheckHouseConnectionString19() As String
            Get
                Return CType(Me("CheckHouseConnectionString19"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST53.example\INST53;Initial Catalog=CHECKHOUSE;Persist Security Info=True;User ID=SA")>  _
        Public ReadOnly Property CHECKHOUSEConnectionString20() As String
            Get
                Return CType(Me("CHECKHOUSEConnectionString20"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST53.example\INST53;Initial Catalog=CH_ClientDB_test;Persist Security Info=True;User ID=SA;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property CH_ClientDB_testConnectionString1() As String
            Get
                Return CType(Me("CH_ClientDB_testConnectionString1"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST53.example\INST53;Initial Catalog=CH_ClientDB_test;User ID=sa")>  _
        Public ReadOnly Property CH_ClientDB_testConnectionString2() As String
            Get
                Return CType(Me("CH_ClientDB_testConnectionString2"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST53.example\INST53;Initial Catalog=CH_ClientDB_test;Persist Security Info=True;User ID=sa")>  _
        Public ReadOnly Property CH_ClientDB_testConnectionString3() As String
            Get
                Return CType(Me("CH_ClientDB_testConnectionString3"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=TFSHOST.example\TFSINST;Initial Catalog=Checkhouse;Persist Security Info=True;User ID=appuser")>  _
        Public ReadOnly Property CheckhouseConnectionString21() As String
            Get
                Return CType(Me("CheckhouseConnectionString21"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST53.example\INST53;Initial Catalog=Checkhouse;Persist Security Info=True;User ID=SA;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property CheckhouseConnectionString22() As String
            Get
                Return CType(Me("CheckhouseConnectionString22"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=tfshost.example\tfsinst;Initial Catalog=Checkhouse;Persist Security Info=True;User ID=APPUSER")>  _
        Public ReadOnly Property CheckhouseConnectionString23() As String
            Get
                Return CType(Me("CheckhouseConnectionString23"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=CENTRALDB.example\DEVINST;Initial Catalog=checkhouse;Persist Security Info=True;User ID=dev")>  _
        Public ReadOnly Property checkhouseConnectionString24() As String
            Get
                Return CType(Me("checkhouseConnectionString24"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=CENTRALDB.example\DEVINST;Initial Catalog=PropertyInspector;Persist Security Info=True;User ID=dev")>  _
        Public ReadOnly Property PropertyInspectorConnectionString() As String
            Get
                Return CType(Me("PropertyInspectorConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=CENTRALDB.example\DEVINST;Initial Catalog=PropertyInspector;Persist Security Info=True;User ID=dev;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property PropertyInspectorConnectionString1() As String
            Get
                Return CType(Me("PropertyInspectorConnectionString1"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=CENTRALDB.example\CENTRALINST;Initial Catalog=prodEAPS;Persist Security Info=True;User ID=appuser")>  _
        Public ReadOnly Property prodEAPSConnectionString() As String
            Get
                Return CType(Me("prodEAPSConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=CENTRALDB.example\CENTRALINST;Initial Catalog=eaps;Persist Security Info=True;User ID=appuser")>  _
        Public ReadOnly Property eapsConnectionString() As String
            Get
                Return CType(Me("eapsConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=CENTRALDB.example\CENTRALINST;Initial Catalog=EAPS_UT;Persist Security Info=True;User ID=appuser;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property EAPS_UTConnectionString() As String
            Get
                Return CType(Me("EAPS_UTConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=CENTRALDB.example\CENTRALINST;Initial Catalog=EAPS_UT;Persist Security Info=True;User ID=appuser")>  _
        Public ReadOnly Property EAPS_UTConnectionString1() As String
            Get
                Return CType(Me("EAPS_UTConnectionString1"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=CENTRALDB.example\CENTRALINST;Initial Catalog=eaps;Persist Security Info=True;User ID=appuser;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property eapsConnectionString1() As String
            Get
                Return CType(Me("eapsConnectionString1"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST39.example\INST39;Initial Catalog=CheckHouse;User ID=sa")>  _
        Public ReadOnly Property ConnectionString1() As String
            Get
                Return CType(Me("ConnectionString1"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST39.example\INST39;Initial Catalog=CheckHouse;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property ConnectionString2() As String
            Get
                Return CType(Me("ConnectionString2"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST58.example\INST58;Initial Catalog=CheckHouse;Persist Security Info=True;User ID=SA")>  _
        Public ReadOnly Property ConnectionString3() As String
            Get
                Return CType(Me("ConnectionString3"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST39.example\INST39;Initial Catalog=CheckHouse;Persist Security Info=True;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property ConnectionString4() As String
            Get
                Return CType(Me("ConnectionString4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST53.example\INST53;Initial Catalog=CHECKHOUSE;Persist Security Info=True;User ID=SA;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property ConnectionString5() As String
            Get
                Return CType(Me("ConnectionString5"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST58.example\INST58;Initial Catalog=CheckHouse;Persist Security Info=True;User ID=SA;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property ConnectionString6() As String
            Get
                Return CType(Me("ConnectionString6"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST53.example\INST53;Initial Catalog=CheckHouse;User ID=SA;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property ConnectionString7() As String
            Get
                Return CType(Me("ConnectionString7"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST53.example\INST53;Initial Catalog=CheckHouse;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property ConnectionString8() As String
            Get
                Return CType(Me("ConnectionString8"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST53.example\INST53;Initial Catalog=CheckHouse;Persist Security Info=True;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property ConnectionString9() As String
            Get
                Return CType(Me("ConnectionString9"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST53.example\INST53;Initial Catalog=checkhouse;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property ConnectionString10() As String
            Get
                Return CType(Me("ConnectionString10"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST53.example\INST53;Initial Catalog=checkhouse;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property ConnectionString11() As String
            Get
                Return CType(Me("ConnectionString11"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST53.example\INST53;Initial Catalog=checkhouse;Persist Security Info=True;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property ConnectionString12() As String
            Get
                Return CType(Me("ConnectionString12"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST53.example\INST53;Initial Catalog=CheckHouse;Persist Security Info=True;User ID=sa")>  _
        Public ReadOnly Property ConnectionString13() As String
            Get
                Return CType(Me("ConnectionString13"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=dbhost53.example\inst53;Initial Catalog=CHECKHOUSE;Persist Security Info=True;User ID=sa")>  _
        Public ReadOnly Property ConnectionString14() As String
            Get
                Return CType(Me("ConnectionString14"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=dbhost53.example\inst53;Initial Catalog=CheckHouse;Persist Security Info=True;User ID=sa")>  _
        Public ReadOnly Property ConnectionString15() As String
            Get
                Return CType(Me("ConnectionString15"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=dbhost53.example\inst53;Initial Catalog=CHECKHOUSE;Persist Security Info=True;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property ConnectionString16() As String
            Get
                Return CType(Me("ConnectionString16"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST53.example\INST53;Initial Catalog=Checkhouse;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property ConnectionString17() As String
            Get
                Return CType(Me("ConnectionString17"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST53.example\INST53;Initial Catalog=Checkhouse;Persist Security Info=True;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property ConnectionString18() As String
            Get
                Return CType(Me("ConnectionString18"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST58.example;Initial Catalog=CheckHouse;User ID=SA;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property ConnectionString19() As String
            Get
                Return CType(Me("ConnectionString19"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST53.example\INST53;Initial Catalog=CHECKHOUSE;Persist Security Info=True;User ID=SA")>  _
        Public ReadOnly Property ConnectionString20() As String
            Get
                Return CType(Me("ConnectionString20"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=TFSHOST.example\TFSINST;Initial Catalog=Checkhouse;Persist Security Info=True;User ID=appuser")>  _
        Public ReadOnly Property ConnectionString21() As String
            Get
                Return CType(Me("ConnectionString21"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST53.example\INST53;Initial Catalog=Checkhouse;Persist Security Info=True;User ID=SA;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property ConnectionString22() As String
            Get
                Return CType(Me("ConnectionString22"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=tfshost.example\tfsinst;Initial Catalog=Checkhouse;Persist Security Info=True;User ID=APPUSER")>  _
        Public ReadOnly Property ConnectionString23() As String
            Get
                Return CType(Me("ConnectionString23"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=CENTRALDB.example\DEVINST;Initial Catalog=checkhouse;Persist Security Info=True;User ID=dev")>  _
        Public ReadOnly Property ConnectionString24() As String
            Get
                Return CType(Me("ConnectionString24"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=.;Initial Catalog=EAPS;Persist Security Info=True;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property EAPSConnectionString2() As String
            Get
                Return CType(Me("EAPSConnectionString2"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST58.example;Initial Catalog=CheckHouseLive;Persist Security Info=True;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property CheckHouseLiveConnectionString() As String
            Get
                Return CType(Me("CheckHouseLiveConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=CENTRALDB.example\CENTRALINST;Initial Catalog=Checkhouse;Persist Security Info=True;User ID=appuser;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property CheckhouseConnectionString25() As String
            Get
                Return CType(Me("CheckhouseConnectionString25"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=.;Initial Catalog=EAPS;Persist Security Info=True;User ID=sa")>  _
        Public ReadOnly Property EAPSConnectionString3() As String
            Get
                Return CType(Me("EAPSConnectionString3"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=CENTRALDB.example\CENTRALINST;Initial Catalog=EAPS_Production;Persist Security Info=True;User ID=appuser")>  _
        Public ReadOnly Property EAPS_ProductionConnectionString() As String
            Get
                Return CType(Me("EAPS_ProductionConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=CENTRALDB.example\CENTRALINST;Initial Catalog=EAPS_Production;Persist Security Info=True;User ID=appuser;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property EAPS_ProductionConnectionString1() As String
            Get
                Return CType(Me("EAPS_ProductionConnectionString1"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=CENTRALDB.example\CENTRALINST;Initial Catalog=EAPS;Persist Security Info=True;User ID=appuser")>  _
        Public ReadOnly Property EAPSConnectionString4() As String
            Get
                Return CType(Me("EAPSConnectionString4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=CENTRALDB.example\CENTRALINST;Initial Catalog=EAPS;Persist Security Info=True;User ID=appuser;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property EAPSConnectionString5() As String
            Get
                Return CType(Me("EAPSConnectionString5"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=CENTRALDB.example\CENTRALINST;Initial Catalog=PI_BuildingConstruction;Persist Security Info=True;User ID=appuser")>  _
        Public ReadOnly Property PI_BuildingConstructionConnectionString() As String
            Get
                Return CType(Me("PI_BuildingConstructionConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=CENTRALDB.example\CENTRALINST;Initial Catalog=PI_BuildingConstruction;Persist Security Info=True;User ID=appuser;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property PI_BuildingConstructionConnectionString1() As String
            Get
                Return CType(Me("PI_BuildingConstructionConnectionString1"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST14.example;Initial Catalog=Eapstest;Persist Security Info=True;User ID=sa")>  _
        Public ReadOnly Property EapstestConnectionString() As String
            Get
                Return CType(Me("EapstestConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=CENTRALDB.example\CENTRALINST;Initial Catalog=EAPS;Persist Security Info=True;User ID=appuser;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property PropertyInspectorConnectionString2() As String
            Get
                Return CType(Me("PropertyInspectorConnectionString2"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST14.example;Initial Catalog=Eaps;Persist Security Info=True;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property EapsConnectionString6() As String
            Get
                Return CType(Me("EapsConnectionString6"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=CENTRALDB.example\CENTRALINST;Initial Catalog=eaps;User ID=appuser")>  _
        Public ReadOnly Property eapsConnectionString7() As String
            Get
                Return CType(Me("eapsConnectionString7"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=CENTRALDB.example\CENTRALINST;Initial Catalog=INTEC2012;User ID=appuser")>  _
        Public ReadOnly Property INTEC2012ConnectionString() As String
            Get
                Return CType(Me("INTEC2012ConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=CENTRALDB.example\CENTRALINST;Initial Catalog=EAPSProd;Persist Security Info=True;User ID=appuser")>  _
        Public ReadOnly Property EAPSProdConnectionString() As String
            Get
                Return CType(Me("EAPSProdConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=CENTRALDB.example\CENTRALINST;Initial Catalog=INTEC2012;Persist Security Info=True;User ID=appuser")>  _
        Public ReadOnly Property INTEC2012ConnectionString1() As String
            Get
                Return CType(Me("INTEC2012ConnectionString1"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=apphost.example;Initial Catalog=EAPS;Persist Security Info=True;User ID=sa")>  _
        Public ReadOnly Property EAPSConnectionString8() As String
            Get
                Return CType(Me("EAPSConnectionString8"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=apphost.example;Initial Catalog=eapsclient;User ID=sa")>  _
        Public ReadOnly Property eapsclientConnectionString() As String
            Get
                Return CType(Me("eapsclientConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=CENTRALDB.example\CENTRALINST;Initial Catalog=Checkhouse;User ID=appuser")>  _
        Public ReadOnly Property CheckhouseConnectionString26() As String
            Get
                Return CType(Me("CheckhouseConnectionString26"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=AppHost.example;Initial Catalog=SafeModeProd;User ID=sa")>  _
        Public ReadOnly Property SafeModeProdConnectionString() As String
            Get
                Return CType(Me("SafeModeProdConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=apphost.example;Initial Catalog=QualiplusDemo;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property SafeModeProdConnectionString1() As String
            Get
                Return CType(Me("SafeModeProdConnectionString1"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=apphost.example;Initial Catalog=QualiplusDemo;User ID=sa")>  _
        Public ReadOnly Property QualiplusDemoConnectionString() As String
            Get
                Return CType(Me("QualiplusDemoConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=CENTRALDB.example\SQL2008;Initial Catalog=Qualiplus;User ID=sa")>  _
        Public ReadOnly Property QualiplusConnectionString() As String
            Get
                Return CType(Me("QualiplusConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=apphost.example;Initial Catalog=EAPS;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property EAPSConnectionString9() As String
            Get
                Return CType(Me("EAPSConnectionString9"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=CENTRALDB.example\SQL2008;Initial Catalog=Qualiplus;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property QualiplusConnectionString1() As String
            Get
                Return CType(Me("QualiplusConnectionString1"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST6.example\SQLEXPRESS;Initial Catalog=PIDemo;User ID=sa")>  _
        Public ReadOnly Property PIDemoConnectionString() As String
            Get
                Return CType(Me("PIDemoConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=CENTRALDB.example\SQL2008;Initial Catalog=PITEST;User ID=sa")>  _
        Public ReadOnly Property PIDEVConnectionString() As String
            Get
                Return CType(Me("PIDEVConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=CENTRALDB.example\SQL2008;Initial Catalog=PIDEV;Persist Security Info=True;User ID=sa")>  _
        Public ReadOnly Property PIDEVConnectionString1() As String
            Get
                Return CType(Me("PIDEVConnectionString1"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=CENTRALDB.example\SQL2008;Initial Catalog=PITEST;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property PITESTConnectionString() As String
            Get
                Return CType(Me("PITESTConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=CENTRALDB.example\SQL2008;Initial Catalog=PIDEV;User ID=sa")>  _
        Public ReadOnly Property PIDEVConnectionString2() As String
            Get
                Return CType(Me("PIDEVConnectionString2"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=CENTRALDB.example\SQL2008;Initial Catalog=pidev;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property pidevConnectionString3() As String
            Get
                Return CType(Me("pidevConnectionString3"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=CENTRALDB.example\SQL2008;Initial Catalog=pidev;User ID=sa")>  _
        Public ReadOnly Property pidevConnectionString4() As String
            Get
                Return CType(Me("pidevConnectionString4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=CENTRALDB.example\SQL2008;Initial Catalog=PIDEV;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property PIDEVConnectionString5() As String
            Get
                Return CType(Me("PIDEVConnectionString5"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=CENTRALDB.example\SQL2008;Initial Catalog=PIDEV;Persist Security Info=True;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property PIDEVConnectionString6() As String
            Get
                Return CType(Me("PIDEVConnectionString6"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST46.example\SQL2008;Initial Catalog=PIDEV;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property PIDEVConnectionString7() As String
            Get
                Return CType(Me("PIDEVConnectionString7"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST46.example\SQL2008;Initial Catalog=PIDEV;Persist Security Info=True;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property PIDEVConnectionString8() As String
            Get
                Return CType(Me("PIDEVConnectionString8"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=(local);Initial Catalog=spft;Persist Security Info=True;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property spftConnectionString() As String
            Get
                Return CType(Me("spftConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=laptop6.example;Initial Catalog=SPFT;User ID=sa;password=YOUR_PASSWORD")>  _
        Public ReadOnly Property ConnectionString() As String
            Get
                Return CType(Me("ConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST46.example\SQL2008;Initial Catalog=pidev;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property pidevConnectionString9() As String
            Get
                Return CType(Me("pidevConnectionString9"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=192.168.0.109\SQL2008;Initial Catalog=PIDEV;Persist Security Info=True;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property PIDEVConnectionString10() As String
            Get
                Return CType(Me("PIDEVConnectionString10"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST46.example\SQL2008;Initial Catalog=PIDEV;Persist Security Info=True;User ID=sa")>  _
        Public ReadOnly Property PIDEVConnectionString11() As String
            Get
                Return CType(Me("PIDEVConnectionString11"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST46.example\SQL2008;Initial Catalog=PIDev;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property PIDevConnectionString12() As String
            Get
                Return CType(Me("PIDevConnectionString12"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST46.example\SQL2008;Initial Catalog=SPFT_TEST;Persist Security Info=True;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property SPFT_TESTConnectionString() As String
            Get
                Return CType(Me("SPFT_TESTConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST46.example\SQL2008;Initial Catalog=PIDev;Persist Security Info=True;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property PIDevConnectionString13() As String
            Get
                Return CType(Me("PIDevConnectionString13"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST46.example\SQL2008;Initial Catalog=Qualiplus;User ID=sa;Password=YOUR_PASSWORD;MultipleActiveResultSets=True;Application Name=EntityFramework")>  _
        Public ReadOnly Property QualiplusConnectionString2() As String
            Get
                Return CType(Me("QualiplusConnectionString2"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST46.example\SQL2008;Initial Catalog=PIDev;Persist Security Info=True;User ID=sa;Password=YOUR_PASSWORD;MultipleActiveResultSets=True;Application Name=EntityFramework")>  _
        Public ReadOnly Property PIDevConnectionString14() As String
            Get
                Return CType(Me("PIDevConnectionString14"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST46.example\SQL2008;Initial Catalog=PIDev;Integrated Security=True")>  _
        Public ReadOnly Property PIDevConnectionString15() As String
            Get
                Return CType(Me("PIDevConnectionString15"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST46.example\SQL2008;Initial Catalog=PIDev;User ID=sa")>  _
        Public ReadOnly Property PIDevConnectionString16() As String
            Get
                Return CType(Me("PIDevConnectionString16"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=dbhost46.example\sql2008;Initial Catalog=PIDev;Persist Security Info=True;User ID=sa")>  _
        Public ReadOnly Property PIDevConnectionString17() As String
            Get
                Return CType(Me("PIDevConnectionString17"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=dbhost46.example\sql2008;Initial Catalog=PIDev;User ID=sa")>  _
        Public ReadOnly Property PIDevConnectionString19() As String
            Get
                Return CType(Me("PIDevConnectionString19"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=REMOTEDB.example\SQL2012;Initial Catalog=BV_TEST_3;Persist Security Info=True;User ID=sa;MultipleActiveResultSets=True;Application Name=EntityFramework")>  _
        Public ReadOnly Property BV_TEST_3ConnectionString() As String
            Get
                Return CType(Me("BV_TEST_3ConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST46.example\SQL2008;Initial Catalog=PIMSCAR;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property PIMSCARConnectionString() As String
            Get
                Return CType(Me("PIMSCARConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=dbhost46.example\SQL2008;Initial Catalog=PIMSCAR;Persist Security Info=True;User ID=sa;Password=YOUR_PASSWORD;MultipleActiveResultSets=True;Application Name=EntityFramework")>  _
        Public ReadOnly Property PIMSCARConnectionString1() As String
            Get
                Return CType(Me("PIMSCARConnectionString1"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST46.example\SQL2008;Initial Catalog=PIDev;Integrated Security=True;MultipleActiveResultSets=True;Application Name=EntityFramework")>  _
        Public ReadOnly Property PIDevConnectionString18() As String
            Get
                Return CType(Me("PIDevConnectionString18"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=REMOTEDB.example\SQL2012;Initial Catalog=BV_PROD_N;Persist Security Info=True;User ID=sa;MultipleActiveResultSets=True;Application Name=EntityFramework")>  _
        Public ReadOnly Property BV_PROD_NConnectionString() As String
            Get
                Return CType(Me("BV_PROD_NConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=REMOTEDB.example\SQL2012;Initial Catalog=bv.Gas-Inspector.net;Persist Security Info=True;User ID=sa;MultipleActiveResultSets=True;Application Name=EntityFramework")>  _
        Public ReadOnly Property bv_Gas_Inspector_netConnectionString1() As String
            Get
                Return CType(Me("bv_Gas_Inspector_netConnectionString1"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=REMOTEDB.example\SQL2012;Initial Catalog=bv.Gas-Inspector.net;Persist Security Info=True;User ID=sa;MultipleActiveResultSets=True;Application Name=EntityFramework")>  _
        Public ReadOnly Property bv_Gas_Inspector_netConnectionString() As String
            Get
                Return CType(Me("bv_Gas_Inspector_netConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=REMOTEDB.example\SQL2012;Initial Catalog=bv.Gas-Inspector.net;Persist Security Info=True;User ID=sa;MultipleActiveResultSets=True;Application Name=EntityFramework")>  _
        Public ReadOnly Property bv_Gas_Inspector_netConnectionString2() As String
            Get
                Return CType(Me("bv_Gas_Inspector_netConnectionString2"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=REMOTEDB.example\SQL2012;Initial Catalog=bv.Gas-Inspector.net;Persist Security Info=True;User ID=sa;Password=YOUR_PASSWORD;MultipleActiveResultSets=True;Application Name=EntityFramework")>  _
        Public ReadOnly Property bv_Gas_Inspector_netConnectionString3() As String
            Get
                Return CType(Me("bv_Gas_Inspector_netConnectionString3"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=remotedb.example\sql2012;Initial Catalog=bv.Gas-Inspector.net;Persist Security Info=True;User ID=sa;Password=YOUR_PASSWORD;MultipleActiveResultSets=True;Application Name=EntityFramework")>  _
        Public ReadOnly Property bv_Gas_Inspector_netConnectionString4() As String
            Get
                Return CType(Me("bv_Gas_Inspector_netConnectionString4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST46.example\SQL2012;Initial Catalog=PIDev;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property PIDevConnectionString20() As String
            Get
                Return CType(Me("PIDevConnectionString20"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST46.example\SQL2012;Initial Catalog=PIDev;Persist Security Info=True;User ID=sa")>  _
        Public ReadOnly Property PIDevConnectionString21() As String
            Get
                Return CType(Me("PIDevConnectionString21"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST46.example\SQL2012;Initial Catalog=PIDev;Persist Security Info=True;User ID=sa;Password=YOUR_PASSWORD;MultipleActiveResultSets=True;Application Name=EntityFramework")>  _
        Public ReadOnly Property PIDevConnectionString22() As String
            Get
                Return CType(Me("PIDevConnectionString22"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=REMOTEDB.example\SQL2012;Initial Catalog=BM_prod;Persist Security Info=True;User ID=sa;MultipleActiveResultSets=True;Application Name=EntityFramework")>  _
        Public ReadOnly Property BM_prodConnectionString() As String
            Get
                Return CType(Me("BM_prodConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST26.example\SQL2012;Initial Catalog=PIDev;Persist Security Info=True;User ID=sa;Password=YOUR_PASSWORD;MultipleActiveResultSets=True;Application Name=EntityFramework")>  _
        Public ReadOnly Property PIDevConnectionString23() As String
            Get
                Return CType(Me("PIDevConnectionString23"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST26.example\SQL2012;Initial Catalog=PIDev;Persist Security Info=True;User ID=sa;MultipleActiveResultSets=True;Application Name=EntityFramework")>  _
        Public ReadOnly Property PIDevConnectionString24() As String
            Get
                Return CType(Me("PIDevConnectionString24"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST26.example\SQL2012;Initial Catalog=PIDev;Persist Security Info=True;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property PIDevConnectionString25() As String
            Get
                Return CType(Me("PIDevConnectionString25"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST26.example\SQL2012;Initial Catalog=PIDev;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property PIDevConnectionString26() As String
            Get
                Return CType(Me("PIDevConnectionString26"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=REMOTEDB.example\SQL2012;Initial Catalog=plurinspec20161008;Persist Security Info=True;User ID=sa;MultipleActiveResultSets=True;Application Name=EntityFramework")>  _
        Public ReadOnly Property plurinspec20161008ConnectionString1() As String
            Get
                Return CType(Me("plurinspec20161008ConnectionString1"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=REMOTEDB.example\SQL2012;Initial Catalog=Test.Pro-Inspector.net;Persist Security Info=True;User ID=sa;MultipleActiveResultSets=True;Application Name=EntityFramework")>  _
        Public ReadOnly Property Test_Pro_Inspector_netConnectionString() As String
            Get
                Return CType(Me("Test_Pro_Inspector_netConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=REMOTEDB.example\SQL2012;Initial Catalog=Test.Gas-Inspector.net;User ID=sa;MultipleActiveResultSets=True;Application Name=EntityFramework")>  _
        Public ReadOnly Property Test_Gas_Inspector_netConnectionString() As String
            Get
                Return CType(Me("Test_Gas_Inspector_netConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=REMOTEDB.example\SQL2012;Initial Catalog=Test.Gas-Inspector.net;Persist Security Info=True;User ID=sa;MultipleActiveResultSets=True;Application Name=EntityFramework")>  _
        Public ReadOnly Property Test_Gas_Inspector_netConnectionString1() As String
            Get
                Return CType(Me("Test_Gas_Inspector_netConnectionString1"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=REMOTEDB.example\SQL2012;Initial Catalog=bv.gas-inspector.net;Persist Security Info=True;User ID=sa;MultipleActiveResultSets=True;Application Name=EntityFramework")>  _
        Public ReadOnly Property bv_gas_inspector_netConnectionString5() As String
            Get
                Return CType(Me("bv_gas_inspector_netConnectionString5"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=REMOTEDB.example\SQL2012;Initial Catalog=bv.gas-inspector.net;Persist Security Info=True;User ID=sa;Password=YOUR_PASSWORD;MultipleActiveResultSets=True;Application Name=EntityFramework")>  _
        Public ReadOnly Property bv_gas_inspector_netConnectionString6() As String
            Get
                Return CType(Me("bv_gas_inspector_netConnectionString6"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST26.example\SQL2012;Initial Catalog=PIDev;User ID=sa;MultipleActiveResultSets=True;Application Name=EntityFramework")>  _
        Public ReadOnly Property PIDevConnectionString27() As String
            Get
                Return CType(Me("PIDevConnectionString27"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=DBHOST26.example\SQL2012;Initial Catalog=PIDev;User ID=sa;Password=YOUR_PASSWORD;MultipleActiveResultSets=True;Application Name=EntityFramework")>  _
        Public ReadOnly Property PIDevConnectionString28() As String
            Get
                Return CType(Me("PIDevConnectionString28"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=REMOTEDB.example\;Initial Catalog=master.pro-inspector.net;User ID=sa;MultipleActiveResultSets=True;Application Name=EntityFramework")>  _
        Public ReadOnly Property master_pro_inspector_netConnectionString() As String
            Get
                Return CType(Me("master_pro_inspector_netConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=REMOTEDB.example;Initial Catalog=master.pro-inspector.net;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property master_pro_inspector_netConnectionString1() As String
            Get
                Return CType(Me("master_pro_inspector_netConnectionString1"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=LIVEDB.example;Initial Catalog=live.pro-inspector.net-V4_Dev;User ID=sa")>  _
        Public ReadOnly Property live_pro_inspector_net_V4_DevConnectionString() As String
            Get
                Return CType(Me("live_pro_inspector_net_V4_DevConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=LIVEDB.example;Initial Catalog=live.pro-inspector.net-V4_Dev;Persist Security Info=True;User ID=sa")>  _
        Public ReadOnly Property live_pro_inspector_net_V4_DevConnectionString1() As String
            Get
                Return CType(Me("live_pro_inspector_net_V4_DevConnectionString1"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=LIVEDB.example;Initial Catalog=live.pro-inspector.net-V4_Dev;Persist Security Info=True;User ID=sa;MultipleActiveResultSets=True;Application Name=EntityFramework")>  _
        Public ReadOnly Property live_pro_inspector_net_V4_DevConnectionString2() As String
            Get
                Return CType(Me("live_pro_inspector_net_V4_DevConnectionString2"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=LIVEDB.example;Initial Catalog=live.pro-inspector.net-V4_Dev;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property live_pro_inspector_net_V4_DevConnectionString3() As String
            Get
                Return CType(Me("live_pro_inspector_net_V4_DevConnectionString3"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=LIVEDB.example;Initial Catalog=live.pro-inspector.net-V4_20201005;User ID=sa;MultipleActiveResultSets=True;Application Name=EntityFramework")>  _
        Public ReadOnly Property live_pro_inspector_net_V4_20201005ConnectionString() As String
            Get
                Return CType(Me("live_pro_inspector_net_V4_20201005ConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=LIVEDB.example;Initial Catalog=live.pro-inspector.net-V4_Dev_20220118;User ID=sa")>  _
        Public ReadOnly Property live_pro_inspector_net_V4_Dev_20220118ConnectionString() As String
            Get
                Return CType(Me("live_pro_inspector_net_V4_Dev_20220118ConnectionString"),String)
            End Get
        End Property
    End Class
End Namespace
