Imports log4net.Config
Imports log4net
Imports System.IO
Namespace fendalia.common
''' <summary>
''' Static log4net wrappers. System methods use SystemLog4Net.config and User methods use
''' UserLog4Net.config. Both paths are resolved against the current working directory.
''' </summary>
Public Class MyLog
    ''' <summary>
    ''' Relative path handed to XmlConfigurator.Configure by every System method, so the file is
    ''' looked up again on each call rather than once at startup.
    ''' </summary>
    Private Const SystemConfigurationFile As String = "ConfigurationFiles\SystemLog4Net.config"
    ''' <summary>
    ''' Read by the five User methods only; they build logger names the same way as the System
    ''' methods, so the same caller yields the same logger name under either file.
    ''' </summary>
    Private Const UserConfigurationFile As String = "ConfigurationFiles\UserLog4Net.config"

    ''' <summary>
    ''' Each method in this class takes the same three steps: configure, get the logger, write at
    ''' one level. Configure must come first so the message goes out through the file just loaded.
    ''' </summary>
    Public Shared Sub SystemDebug(ByVal Chiamante As String, ByVal Messaggio As String, Optional ByVal Eccezione As Exception = Nothing)
        ' Configure runs on every call and applies to the whole default repository. Alternating
        ' System and User calls therefore switches the active configuration each time.
        XmlConfigurator.Configure(New FileInfo(SystemConfigurationFile))
        ' The logger name joins the process id and the caller, so IDProcesso 7 and caller "Export"
        ' give "7 - Export".
        Dim _app As ILog = LogManager.GetLogger(ExportSELLOUT.Manager.CFGManager.IDProcesso & " - " & Chiamante)
        ' When no exception is passed, Eccezione is Nothing and only the message is logged.
        _app.Debug(Messaggio, Eccezione)
    End Sub
    ''' <summary>
    ''' Same steps as SystemDebug at Info level; whether the message appears depends on the level
    ''' thresholds set in the System file.
    ''' </summary>
    Public Shared Sub SystemInfo(ByVal Chiamante As String, ByVal Messaggio As String, Optional ByVal Eccezione As Exception = Nothing)
        XmlConfigurator.Configure(New FileInfo(SystemConfigurationFile))
        ' IDProcesso is read on every call, so a change to it between calls gives later messages a
        ' new logger name, e.g. "8 - Export" instead of "7 - Export".
        Dim _app As ILog = LogManager.GetLogger(ExportSELLOUT.Manager.CFGManager.IDProcesso & " - " & Chiamante)
        _app.Info(Messaggio, Eccezione)
    End Sub
    ''' <summary>
    ''' Warn level through the System file.
    ''' </summary>
    Public Shared Sub SystemWarnig(ByVal Chiamante As String, ByVal Messaggio As String, Optional ByVal Eccezione As Exception = Nothing)
        XmlConfigurator.Configure(New FileInfo(SystemConfigurationFile))
        Dim _app As ILog = LogManager.GetLogger(ExportSELLOUT.Manager.CFGManager.IDProcesso & " - " & Chiamante)
        _app.Warn(Messaggio, Eccezione)
    End Sub
    ''' <summary>
    ''' Error level; when an exception is passed, it is handed to log4net together with the message.
    ''' </summary>
    Public Shared Sub SystemError(ByVal Chiamante As String, ByVal Messaggio As String, Optional ByVal Eccezione As Exception = Nothing)
        XmlConfigurator.Configure(New FileInfo(SystemConfigurationFile))
        Dim _app As ILog = LogManager.GetLogger(ExportSELLOUT.Manager.CFGManager.IDProcesso & " - " & Chiamante)
        _app.Error(Messaggio, Eccezione)
    End Sub
    ''' <summary>
    ''' Fatal level, the highest of the five levels these wrappers use, through the System file.
    ''' </summary>
    Public Shared Sub SystemFatal(ByVal Chiamante As String, ByVal Messaggio As String, Optional ByVal Eccezione As Exception = Nothing)
        XmlConfigurator.Configure(New FileInfo(SystemConfigurationFile))
        Dim _app As ILog = LogManager.GetLogger(ExportSELLOUT.Manager.CFGManager.IDProcesso & " - " & Chiamante)
        _app.Fatal(Messaggio, Eccezione)
    End Sub
    ''' <summary>
    ''' Differs from SystemDebug only in the file passed to Configure, so this message follows the
    ''' User file's appenders until a System method reloads the other file.
    ''' </summary>
    Public Shared Sub UserDebug(ByVal Chiamante As String, ByVal Messaggio As String, Optional ByVal Eccezione As Exception = Nothing)
        XmlConfigurator.Configure(New FileInfo(UserConfigurationFile))
        Dim _app As ILog = LogManager.GetLogger(ExportSELLOUT.Manager.CFGManager.IDProcesso & " - " & Chiamante)
        _app.Debug(Messaggio, Eccezione)
    End Sub
    ''' <summary>
    ''' Info level through the User file.
    ''' </summary>
    Public Shared Sub UserInfo(ByVal Chiamante As String, ByVal Messaggio As String, Optional ByVal Eccezione As Exception = Nothing)
        XmlConfigurator.Configure(New FileInfo(UserConfigurationFile))
        Dim _app As ILog = LogManager.GetLogger(ExportSELLOUT.Manager.CFGManager.IDProcesso & " - " & Chiamante)
        _app.Info(Messaggio, Eccezione)
    End Sub
    ''' <summary>
    ''' Warn level through the User file.
    ''' </summary>
    Public Shared Sub UserWarnig(ByVal Chiamante As String, ByVal Messaggio As String, Optional ByVal Eccezione As Exception = Nothing)
        XmlConfigurator.Configure(New FileInfo(UserConfigurationFile))
        Dim _app As ILog = LogManager.GetLogger(ExportSELLOUT.Manager.CFGManager.IDProcesso & " - " & Chiamante)
        _app.Warn(Messaggio, Eccezione)
    End Sub
    ''' <summary>
    ''' Error level through the User file; an exception passed in is handed to log4net with the
    ''' message.
    ''' </summary>
    Public Shared Sub UserError(ByVal Chiamante As String, ByVal Messaggio As String, Optional ByVal Eccezione As Exception = Nothing)
        XmlConfigurator.Configure(New FileInfo(UserConfigurationFile))
        Dim _app As ILog = LogManager.GetLogger(ExportSELLOUT.Manager.CFGManager.IDProcesso & " - " & Chiamante)
        _app.Error(Messaggio, Eccezione)
    End Sub
    ''' <summary>
    ''' Fatal level through the User file.
    ''' </summary>
    Public Shared Sub UserFatal(ByVal Chiamante As String, ByVal Messaggio As String, Optional ByVal Eccezione As Exception = Nothing)
        XmlConfigurator.Configure(New FileInfo(UserConfigurationFile))
        Dim _app As ILog = LogManager.GetLogger(ExportSELLOUT.Manager.CFGManager.IDProcesso & " - " & Chiamante)
        _app.Fatal(Messaggio, Eccezione)
    End Sub

End Class
End Namespace
