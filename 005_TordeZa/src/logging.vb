' Records diagnostic entries and errors in two text files, shows error messages to the user and
' packs the files for a support mail. AddLog and AddError both resolve the file locations through
' CheckFilePathFiles. They then append on a background task under fileLock, reading the file,
' keeping only its newest lines and writing it back whole. The two path fields are shared state.
' They start in the local configuration folder, and once a network configuration is active,
' CheckFilePathFiles moves them, with their content, to a per-computer, per-user location beside
' that configuration. SendMail builds the support message and calls CreateErrorAndLogFileZip for
' its attachment.
Imports System.Threading.Tasks
Imports System.IO
Imports ICSharpCode.SharpZipLib
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Module Logging
    Private Const ExceptionFileName As String = "errorlogFile.txt"
    Private Const LogFileName As String = "LogFile.txt"
    ''' <summary>
    ''' Both paths are built from the ConfigPath resource formatted with the local application data
    ''' folder. CheckFilePathFiles may later replace them with network paths.
    ''' </summary>
    Private exceptionFilePath As String = $"{My.Resources.ConfigPath.FormatWith(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData))}\{ExceptionFileName}"
    Private logFilePath As String = $"{My.Resources.ConfigPath.FormatWith(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData))}\{LogFileName}"
    ''' <summary>
    ''' Each task reads a file and writes it back whole, so one task at a time does: an entry of
    ''' another task is not lost.
    ''' </summary>
    Private ReadOnly fileLock As New Object
    ''' <summary>
    ''' Nothing is written while DeactivateLogging is set, and an entry marked debug-only is written
    ''' only when DebugLogging is on. Each entry adds three lines: a header with the time and
    ''' program version, the text, and a blank line. The write runs on a background task, so the
    ''' caller never waits for the file.
    ''' </summary>
    Sub AddLog(text As String, Optional logOnlyIfDebug As Boolean = False)
        If DeactivateLogging = True Then
            Exit Sub
        End If
        If logOnlyIfDebug AndAlso DebugLogging = False Then
            Exit Sub
        End If
        'Logfile pfade prüfen:
        CheckFilePathFiles()
        'Async speichern...
        Task.Factory.StartNew(Sub()
                                  Dim retry As Boolean
                                  Dim counter As Integer = 0
                                  Do
                                      'Eintrag speichern...
                                      Try
                                          SyncLock fileLock
                                              ' Only the newest 5000 lines are kept before the
                                              ' entry is appended. For example, a file of 6000
                                              ' lines is rewritten with its last 5000 lines plus 3
                                              ' new ones, giving 5003 lines.
                                              Dim lstlines = ReadListOfStringsFromTXTFile(5000, logFilePath)
                                              lstlines.Add($"{DateTime.Now.ToString} - v{Helper.GetVersion()}:{"-------------------------------------------------"}")
                                              lstlines.Add(text)
                                              lstlines.Add("")
                                              WriteTXTFileFromListOfStrings(lstlines, logFilePath)
                                          End SyncLock
                                          retry = False
                                      Catch ex As Exception
                                          retry = True
                                      End Try

                                      ' A failed attempt, such as a file held open elsewhere,
                                      ' waits one second and tries again. The loop ends after
                                      ' success or once counter passes 10, so at most 11 attempts
                                      ' are made.
                                      If retry Then
                                          counter += 1
                                          System.Threading.Thread.Sleep(1000)
                                      End If
                                  Loop Until retry = False OrElse counter > 10
                              End Sub)
    End Sub
    ''' <summary>
    ''' Only newException is passed on; the first exception argument is not written or shown.
    ''' </summary>
    Sub AddError(ex As Exception, ByRef sender As Object, newException As Exception, messageboxstyle As MsgBoxStyle, Optional additionalTextForUserMSGOrLogging As String = Nothing)
        AddError(sender, newException, messageboxstyle, additionalTextForUserMSGOrLogging)
    End Sub
    ''' <summary>
    ''' Logs the exception and shows it in an information-style dialog, with no additional text.
    ''' </summary>
    Sub AddError(sender As Object, exception As Exception)
        AddError(sender, exception, MsgBoxStyle.Information)
    End Sub
    ''' <summary>
    ''' A missing exception is replaced by an empty one and a missing sender by an empty string, so
    ''' later Message, StackTrace and sender.ToString calls have an object to work on. Unlike
    ''' AddLog, the DeactivateLogging check runs inside the task and no debug-only option exists.
    ''' </summary>
    Sub AddError(sender As Object, ByVal newException As Exception, Optional messageboxstyle As MsgBoxStyle = MsgBoxStyle.Information, Optional additionalTextForUserMSGOrLogging As String = Nothing)
        If newException Is Nothing Then
            newException = New Exception
        End If
        If sender Is Nothing Then
            sender = String.Empty
        End If
        Task.Factory.StartNew(Sub()
                                  Dim retry As Boolean
                                  Dim counter As Integer = 0
                                  If DeactivateLogging = True Then
                                      Exit Sub
                                  End If
                                  'logfile für excpetion überprüfen:
                                  CheckFilePathFiles()
                                  Do
                                      'Eintrag speichern...
                                      Try
                                          SyncLock fileLock
                                              'ReadListOfStringsFromTXTFile
                                              Dim lstlines As New List(Of String)()
                                              Try
                                                  ' Only the newest 1000 lines are kept. If reading
                                                  ' fails, the list stays empty and the file is
                                                  ' rewritten with just the new entry.
                                                  lstlines = ReadListOfStringsFromTXTFile(1000, exceptionFilePath)
                                              Catch
                                              End Try
                                              lstlines.Add($"{DateTime.Now.ToString} - v{Helper.GetVersion()}:{"-------------------------------------------------"}")
                                              Try
                                                  lstlines.Add(newException.Message)
                                              Catch
                                              End Try
                                              If String.IsNullOrWhiteSpace(additionalTextForUserMSGOrLogging) = False Then
                                                  lstlines.Add("UserTXT: " & additionalTextForUserMSGOrLogging)
                                              End If
                                              Try
                                                  lstlines.Add("Stack:")
                                                  lstlines.Add(newException.StackTrace)
                                              Catch
                                              End Try

                                              lstlines.Add("")
                                              WriteTXTFileFromListOfStrings(lstlines, exceptionFilePath)
                                          End SyncLock
                                          'User Information vorhanden?
                                          If String.IsNullOrEmpty(CurrentPowerMode) = True OrElse CurrentPowerMode = "Resume" Then
                                              ' Messages are matched in lower case against fixed
                                              ' German and type-name fragments. A match in one of
                                              ' the Exit Do branches leaves the loop with retry
                                              ' still False, so that error is logged but not
                                              ' shown.
                                              If newException IsNot Nothing AndAlso newException.Message.ToLower.Contains("system.missingmethodexception") = True Then
                                                  'Fehler ergibt sich durch Neustart nach Umstellen von Debug auf Release (=alter code liegt im Speicher)
                                                  ShowMsgBox(My.Resources.LanguageStrings.Global_ReinstallPhone, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                                              Else
                                                  If newException IsNot Nothing AndAlso newException.Message.ToLower.Contains("aufruf wurde durch aufgerufenen abgelehnt") Then
                                                      Exit Do
                                                  End If
                                                  If newException IsNot Nothing AndAlso sender.ToString = "TordeZa.MAPI33Wrapper" AndAlso newException.Message.ToLower.Contains("system.objectdisposedexception") Then
                                                      Exit Do
                                                  End If
                                                  If newException IsNot Nothing AndAlso sender.ToString.Contains("OlWorkerItem") AndAlso newException.Message.ToLower.Contains("messaging-programmschnittstelle hat einen unbekannten fehler zurückgeliefert.") Then
                                                      ShowMsgBox(My.Resources.LanguageStrings.OLWorkerItem_CheckProfile.FormatWith(Worker.ProfileName) & vbCrLf & vbCrLf & newException.Message)
                                                  ElseIf newException IsNot Nothing AndAlso sender.ToString.Contains("COM-Objekt des Typs ""System.__ComObject"" kann nicht in den Schnittstellentyp") AndAlso
                                                          (sender.ToString.ToLower.Contains("journal") OrElse sender.ToString.ToLower.Contains("contact")) Then
                                                      If sender.ToString.ToLower.Contains("journal") Then
                                                          ShowMsgBox(String.Format(My.Resources.LanguageStrings.ChooseOtherFolder, "Journal"))
                                                      ElseIf sender.ToString.ToLower.Contains("contact") Then
                                                          ShowMsgBox(String.Format(My.Resources.LanguageStrings.ChooseOtherFolder, "Kontakte"))
                                                      End If
                                                  Else
                                                      ' When extra text is given, it comes first and is
                                                      ' separated from the exception message by a blank
                                                      ' line.
                                                      Dim msg
                                                      If newException Is Nothing Then
                                                          msg = additionalTextForUserMSGOrLogging
                                                      Else
                                                          msg = newException.Message
                                                          If String.IsNullOrWhiteSpace(additionalTextForUserMSGOrLogging) = False Then
                                                              msg = additionalTextForUserMSGOrLogging & vbCrLf & vbCrLf & newException.Message
                                                          End If
                                                      End If
                                                      'messageboxstyle...
                                                      Select Case messageboxstyle
                                                          ' Passing -1 as the style suppresses the dialog,
                                                          ' while the entry is still written to the file.
                                                          Case CType(-1, MsgBoxStyle)
                                                          Case Else
                                                              ' ShowDialog blocks this background task until the
                                                              ' user closes the dialog.
                                                              Dim msgbox As New frmMSGBox(msg, messageboxstyle, False, "")
                                                              msgbox.ShowDialog()
                                                      End Select
                                                  End If
                                              End If
                                          End If
                                          ' Any failure in writing or showing sets retry. Retries
                                          ' stop once counter exceeds 10, so at most 11 attempts
                                          ' are made, about one second apart. A retry reruns the
                                          ' whole body, including reading the file and appending
                                          ' the entry.
                                          retry = False
                                      Catch ex As Exception
                                          retry = True
                                      End Try

                                      If retry Then
                                          counter += 1
                                          System.Threading.Thread.Sleep(1000)
                                      End If
                                  Loop Until retry = False OrElse counter > 10
                              End Sub)
    End Sub
    ''' <summary>
    ''' Liest die Datei aus und übergibt die Einträge als Liste von Strings, wenn maximumEntries > 0 wird die liste maximal so groß gelesen
    ''' </summary>
    Public Function ReadListOfStringsFromTXTFile(maxEntries As Integer, filepath As String) As List(Of String)
        Dim fileEntries As New List(Of String)
        Dim rtnEntries As New List(Of String)
        'wenn wir die Datei haben
        If File.Exists(filepath) = True Then
            fileEntries.AddRange(File.ReadAllLines(filepath, System.Text.Encoding.Default))
        End If

        If fileEntries.Count > maxEntries Then
            Try
                For i = fileEntries.Count - maxEntries To fileEntries.Count - 1
                    rtnEntries.Add(fileEntries(i))
                Next i
            Catch
            End Try
        Else
            Return fileEntries
        End If
        Return rtnEntries
    End Function
    ''' <summary>
    ''' Overwrites the whole file with the list. When the target folder does not exist, nothing is
    ''' written, the folder is not created, and False is returned.
    ''' </summary>
    Public Function WriteTXTFileFromListOfStrings(lst As List(Of String), filepath As String) As Boolean
        Dim fileInf As New FileInfo(filepath)
        If fileInf.Directory.Exists = True Then
            IO.File.WriteAllLines(filepath, lst.ToArray, System.Text.Encoding.Default)
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Erstellt eine Supportmail mit den Benötigten Systemdaten und der Logfiles als anhang
    ''' </summary>
    Public Sub SendMail()
        'send mail
        Try
            Dim myApp As Outlook.Application = OL.GetOrCreateOutlookInstance()
            If Not myApp Is Nothing Then
                Dim myMsg As Outlook.MailItem = myApp.CreateItem(Outlook.OlItemType.olMailItem)
                Dim cInfo As New Devices.ComputerInfo
                Dim NETFramework As String = ""
                Dim TordeZaArchitecture As String = "(32bit)"
                Dim OutlookArchitecture As String = "(32bit)"

                'neueste net framework
                Try
                    ' The registry subkey names are compared as strings and the largest is taken.
                    ' The first two digits left after removing "v" and the dots are then compared
                    ' with 45. When they are below that, the v4 Client Version value is read
                    ' instead. Any registry failure leaves whatever text was found so far.
                    NETFramework = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\NET Framework Setup\NDP").GetSubKeyNames().Max
                    Dim frameworkVersion As Integer = NETFramework.Replace("v", "").Replace(".", "").Substring(0, 2)
                    If frameworkVersion < 45 Then
                        Try
                            NETFramework = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\Client").GetValue("Version")
                            frameworkVersion = NETFramework.Replace(".", "").Substring(0, 2)
                        Catch ex As Exception
                        End Try
                        If frameworkVersion < 45 Then
                            Try
                                NETFramework = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\Client").GetValue("Version")
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                Catch ex As Exception
                End Try

                NETFramework = $"NET.Framework: {NETFramework}"

                '64bit windows?
                If IO.Directory.Exists("C:\WINDOWS\SysWow64") Then
                    TordeZaArchitecture = "(64bit)"
                End If
                '64bit office?
                If Helper.IsOLx64 Then
                    OutlookArchitecture = "(64bit)"
                End If


                'TAPI Service
                Dim TapiLine = ""

                Try
                    ' Stays empty when the configuration is not available, so the body still
                    ' builds.
                    TapiLine = frmMain.Config.AppConfigValues.TAPILine
                Catch ex As Exception
                End Try
                With myMsg
                    .Subject = String.Format("{1} TordeZa v{0}", Helper.GetVersion, My.Resources.LanguageStrings.PhoneException_SupportRequest)
                    .To = "Support@PelviRen.de"
                    'Attachements:
                    Try
                        ' The zip step asks the user whether to include the general log. Its
                        ' failure is logged and the mail is still created, just without an
                        ' attachment.
                        Dim fPath = CreateErrorAndLogFileZip()
                        If fPath.IsNotEmptyOrWhiteSpace AndAlso IO.File.Exists(fPath) Then
                            .Attachments.Add(fPath)
                        End If
                    Catch ex As Exception
                        AddError("PhoneException", ex, MsgBoxStyle.Critical)
                    End Try

                    'Body
                    .Body = String.Format("{11}{4}{4}{5}:{4}{0} v{1} {2}{4}{3}{4}MS Outlook v{10} {8}{4}{7}: {9} ?{4}{4}{6}{4}{4}{12}{4}{4}", cInfo.OSFullName, cInfo.OSVersion, TordeZaArchitecture, NETFramework, vbCrLf, My.Resources.LanguageStrings.PhoneException_CurrentSoftware,
                                          My.Resources.LanguageStrings.PhoneException_MailDescribe, My.Resources.LanguageStrings.PhoneException_PABX, OutlookArchitecture,
                                          TapiLine, myApp.Version, My.Resources.LanguageStrings.PhoneException_MailDescribe_Start, My.Resources.LanguageStrings.PhoneException_MailDescribe_End)
                    'Direkt anzeigen:
                    .GetInspector.Activate()
                    'Cursor to end of body text
                    SendKeys.Send("^{END}")
                End With
            End If
        Catch ex As Exception
            AddError("CreateSupportmail", ex, MsgBoxStyle.Exclamation, My.Resources.LanguageStrings.ErrorCreateSupportmail)
        End Try
    End Sub

    ''' <summary>
    ''' Writes errorLogFile.zip in the local configuration folder, even when the logs have been
    ''' moved to the network folder. The error log is always included; the general log is included
    ''' only if the user agrees in a Yes/No dialog. Returns the zip path, or Nothing on any failure.
    ''' </summary>
    Public Function CreateErrorAndLogFileZip() As String
        CheckFilePathFiles()
        Dim ZipOutput As Zip.ZipOutputStream = Nothing
        Try
            'Wenn nur logfile wir datei erzeugen, da wir mit einem Writer die Datei öffnen...
            If IO.File.Exists(exceptionFilePath) = False Then
                ' Missing log files are created empty so the OpenRead calls below find a file.
                My.Computer.FileSystem.WriteAllText(exceptionFilePath, "", True)
            End If
            If IO.File.Exists(logFilePath) = False Then
                My.Computer.FileSystem.WriteAllText(logFilePath, "", True)
            End If

            Dim newzipPath = $"{My.Resources.ConfigPath.FormatWith(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData))}\errorLogFile.zip"
            ZipOutput = New Zip.ZipOutputStream(IO.File.Create(newzipPath))
            ' Level 9 is the strongest compression SharpZipLib offers.
            ZipOutput.SetLevel(9)
            Dim fsExceptionLog As FileStream = File.OpenRead(exceptionFilePath)
            ' For an empty file the upper bound is -1, which in Visual Basic gives a zero-length
            ' array, so an empty entry is still added.
            Dim exceptionBuffer(fsExceptionLog.Length - 1) As Byte
            fsExceptionLog.Read(exceptionBuffer, 0, exceptionBuffer.Length)
            Dim exceptionEntry As New Zip.ZipEntry(Path.GetFileName(exceptionFilePath)) With {.DateTime = Date.Now, .Size = fsExceptionLog.Length}
            fsExceptionLog.Close()
            ZipOutput.PutNextEntry(exceptionEntry)
            ZipOutput.Write(exceptionBuffer, 0, exceptionBuffer.Length)
            'Mit Userrücksprache logdatei mitsenden
            If ShowMsgBox(My.Resources.LanguageStrings.SendMail_SecretData, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Global.System.Windows.Forms.DialogResult.Yes Then
                Dim fsLogLog As FileStream = File.OpenRead(logFilePath)
                Dim logBuffer(fsLogLog.Length - 1) As Byte
                fsLogLog.Read(logBuffer, 0, logBuffer.Length)
                Dim logEntry As New Zip.ZipEntry(Path.GetFileName(logFilePath)) With {.DateTime = Date.Now, .Size = fsLogLog.Length}
                fsLogLog.Close()
                ZipOutput.PutNextEntry(logEntry)
                ZipOutput.Write(logBuffer, 0, logBuffer.Length)
            End If
            'FileStream beenden:
            ZipOutput.Finish()
            ZipOutput.Close()
            Return newzipPath
        Catch ex As Exception
            ' The zip file is closed, so the next try can create it again.
            ZipOutput?.Close()
            Return Nothing
        End Try
    End Function
    'Berechnet die Pfade für logfile und errorlogfile nach verzeichniswechsel auf NetzwerkDir
    Private Sub CheckFilePathFiles()
        Try
            If NetworkConfigIsActive = True Then
                'Logpfad Defaultertellen
                Dim newErrorLogPath As String = $"{New FileInfo(NetworkConfig.NetworkConfigFilePath).DirectoryName}\ErrorLogFile-{My.Computer.Name}-{Environment.UserName}.txt"
                Dim newLogLogPath As String = $"{New FileInfo(NetworkConfig.NetworkConfigFilePath).DirectoryName}\LogFile-{My.Computer.Name}-{Environment.UserName}.txt"

                'jeder Rechner und user bekommt einen unterordner für die logfiles
                Dim LogFilesPfad As String = $"{New FileInfo(NetworkConfig.NetworkConfigFilePath).DirectoryName}\LogFiles"
                Dim newLogFileErrorLogPath As String = $"{LogFilesPfad}\ErrorLogFile-{My.Computer.Name}-{Environment.UserName}.txt"
                Dim newLogFileLogLogPath As String = $"{LogFilesPfad}\LogFile-{My.Computer.Name}-{Environment.UserName}.txt"
                If Directory.Exists(LogFilesPfad) = False Then
                    Directory.CreateDirectory(LogFilesPfad)
                End If
                'vorhandene Logfiles verschieben in den Ordner
                If File.Exists(newErrorLogPath) = True Then
                    Try
                        'Direkt löschen wenn in zwischenzeit schon angelegt (nur min 1 min editierung den zeitstempel aktualisieren, wegen von und nach arbeit...)
                        If File.Exists(newLogFileErrorLogPath) = True Then
                            File.Delete(newErrorLogPath)
                        Else
                            File.Move(newErrorLogPath, newLogFileErrorLogPath)
                        End If
                    Catch ex As Exception
                    End Try
                End If
                If File.Exists(newLogLogPath) = True Then
                    Try
                        'Direkt löschen wenn in zwischenzeit schon angelegt (nur min 1 min editierung den zeitstempel aktualisieren, wegen von und nach arbeit...)
                        If File.Exists(newLogFileLogLogPath) = True Then
                            File.Delete(newLogLogPath)
                        Else
                            File.Move(newLogLogPath, newLogFileLogLogPath)
                        End If
                    Catch ex As Exception
                    End Try
                End If
                'setzen des DirectoryPfades
                'exceptionFilePath  nicht gleich netzadresse
                If exceptionFilePath <> newLogFileErrorLogPath Then

                    'Eintrag überführen...
                    Dim oldUserExceptionFileContent As String = ""
                    If File.Exists(exceptionFilePath) = True Then
                        oldUserExceptionFileContent = File.ReadAllText(exceptionFilePath)
                    End If
                    My.Computer.FileSystem.WriteAllText(newLogFileErrorLogPath, vbCrLf & oldUserExceptionFileContent & vbCrLf, True)
                    File.Delete(exceptionFilePath)

                    'neue logdatei:
                    exceptionFilePath = newLogFileErrorLogPath
                End If
                If logFilePath <> newLogFileLogLogPath Then
                    'Eintrag überführen...
                    Dim oldUserLogFileContent As String = ""
                    If File.Exists(logFilePath) = True Then
                        oldUserLogFileContent = File.ReadAllText(logFilePath)
                    End If
                    My.Computer.FileSystem.WriteAllText(newLogFileLogLogPath, vbCrLf & oldUserLogFileContent & vbCrLf, True)
                    File.Delete(logFilePath)
                    'neue logdatei:
                    logFilePath = newLogFileLogLogPath
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    '''<summary>
    ''' Entweder Exception, oder ne Msgbox...
    ''' </summary>
    Public Sub Save(ex As Exception, Optional sender As Object = Nothing, Optional messageboxstyle As MsgBoxStyle = MsgBoxStyle.Critical, Optional additionalTextForUserMSGOrLogging As String = Nothing)
        AddError(sender, ex, messageboxstyle, additionalTextForUserMSGOrLogging)
    End Sub

End Module
