Imports log4net
Imports log4net.Appender
Imports log4net.Layout

Namespace Global.VelvoTix.CommonClasses

    ''' <summary>
    ''' The application log. Setlogger sends <see cref="log"/> to the file name & ".log" in the
    ''' folder held by log4net.GlobalContext.Properties("LogPath") (the program's folder when unset).
    ''' </summary>
    Public Class Logger
        Public Shared log As ILog = LogManager.GetLogger(GetType(Logger))

        Public Sub Setlogger(name As String)
            Dim dir As String = If(TryCast(GlobalContext.Properties("LogPath"), String), AppDomain.CurrentDomain.BaseDirectory)
            Dim layout As New PatternLayout("%date [%thread] %-5level %logger - %message%newline")
            layout.ActivateOptions()
            Dim appender As New FileAppender With {.File = IO.Path.Combine(dir, name & ".log"), .AppendToFile = True,
                .Layout = layout, .LockingModel = New FileAppender.MinimalLock()}
            appender.ActivateOptions()
            Dim repo = LogManager.GetRepository(GetType(Logger).Assembly)
            repo.ResetConfiguration()
            Config.BasicConfigurator.Configure(repo, appender)
            log = LogManager.GetLogger(GetType(Logger).Assembly, name)
        End Sub
    End Class

End Namespace
