' Hooks application lifecycle events: startup preloads riched20 through the kernel32 import and
' turns on debug logging when a marker file exists under local application data. Command lines
' from a later launch go to CommandLines.Check, and unhandled exceptions are logged before exit is
' requested.
Imports System.Runtime.InteropServices

Namespace My
    Partial Friend Class MyApplication

        <DllImport("kernel32", EntryPoint:="LoadLibrary", CharSet:=CharSet.Unicode, SetLastError:=True)>
        Public Shared Function LoadLibrary(ByVal lpFileName As String) As IntPtr
        End Function

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            '**************************************************************************
            '** Steuert den Start und die Konfigurationen
            '**************************************************************************
            Try
                ' The returned handle is not kept; the call only loads the library into the
                ' process.
                LoadLibrary("riched20")
            Catch ex As DllNotFoundException
                ' No kernel32 here (Mono outside Windows): the controls go without it.
            End Try
            Try
                '* Debug-Modus über Datei aktivieren
                Dim path As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Pelnenix Software\TordeZa\Debug")
                ' Only the file's presence counts, not its contents; both flags are set together
                ' so Common and dsConfig agree.
                If IO.File.Exists(path) Then
                    Common.DebugLogging = True
                    dsConfig.debugLogging = True
                    Logging.AddLog("Debug-Modus aktiv!", True)
                End If
            Catch ex As Exception
                ' Failures in the debug check are logged instead of stopping startup.
                Logging.Save(ex, Me)
            End Try
        End Sub

        Private Sub MyApplication_StartupNextInstance(sender As Object, e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
            CommandLines.Check(e.CommandLine)
        End Sub

        ''' <summary>
        ''' Handles unhandled exceptions.
        ''' </summary>
        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            Try
                Logging.AddError(Me, e.Exception)
                ' If AddError throws, the empty catch swallows it and this line is skipped.
                e.ExitApplication = True
            Catch ex As Exception

            End Try
        End Sub

    End Class
End Namespace
