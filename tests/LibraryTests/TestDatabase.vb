''' <summary>
''' Lets the library's ConnectTODB read this project's App.config outside ASP.NET.
''' </summary>
Public Module TestDatabase

    Private ready As Boolean

    ''' <summary>
    ''' On Mono, HttpRuntime's first use (ConnectTODB asks it for the site's path) swaps the
    ''' configuration system for the web one, which does not read App.config. Run that swap now
    ''' and put the client configuration system back, once.
    ''' </summary>
    Public Sub UseAppConfig()
        If ready Then Return
        Dim field = GetType(Configuration.ConfigurationManager).GetField("configSystem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim clientSystem = field.GetValue(Nothing)
        Dim appPath As String = Web.HttpRuntime.AppDomainAppPath
        field.SetValue(Nothing, clientSystem)
        ready = True
    End Sub

End Module
