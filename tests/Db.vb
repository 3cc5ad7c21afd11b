Imports System.Configuration

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program's own connection-string setting, read from ZenmeVan.exe.config, and the one
''' process-wide configuration loaded with it.
''' </summary>
Public Module Db
    Public ReadOnly Property ConnectionString() As String
        Get
            Dim objConfig = ConfigurationManager.OpenExeConfiguration(GetType(ZenmeVan.cIdioma).Assembly.Location)
            Return objConfig.ConnectionStrings.ConnectionStrings("ZenmeVan.My.MySettings.AS_ENCUESTAConnectionString").ConnectionString
        End Get
    End Property

    Public Sub Load()
        If brasaRio.Config.Common.Config Is Nothing Then brasaRio.Config.Common.LoadConfig(ConnectionString)
    End Sub
End Module
