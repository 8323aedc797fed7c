' Keeps an error log text file in the user's local application data folder and reports exceptions
' to the user. Add reads the whole log through TXT2ListOfString, appends a timestamped separator,
' the message and any inner exception, writes everything back through ListOfString2TXT, then shows
' a message box. SendMail calls GetErrorLogFile, which zips the log beside itself, and attaches
' that archive to a new Outlook mail opened for the user.
Imports System.Windows.Forms
Imports System.IO
Imports System.Environment

Public Class CRMException
    ''' <summary>
    ''' Every member reads and writes this one log path.
    ''' </summary>
    Shared exceptionFilePath As String = String.Format("{0}\Pelnenix Software\TordeZa\errorlogFile.txt", Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData))


    ''' <summary>
    ''' Information style means the box shows only the exception message, not the stack trace.
    ''' </summary>
    Public Shared Sub Add(ByRef sender As Object, exception As Exception)
        Add(sender, exception, MsgBoxStyle.Information)
    End Sub

    Public Shared Sub Add(ByRef sender As Object, newException As Exception, messageboxstyle As Microsoft.VisualBasic.MsgBoxStyle)
        Dim exeptionList As New List(Of String)
        Dim readFailed As Boolean
        ' If reading fails, the log is not rewritten, as the rewrite would keep only the new entry.
        Try ' log file auslesen
            exeptionList = TXT2ListOfString()
        Catch ex As Exception
            readFailed = True
        End Try

        Try ' Fehlertext zusammensetzen
            exeptionList.Add(String.Format("{0}-------------------------------------------------", DateTime.Now.ToString))
            exeptionList.Add(newException.Message)

            Try
                ' When there is no inner exception, this line throws and is caught below, so the
                ' inner exception lines are skipped.
                Dim innerException As String = newException.InnerException.ToString
                exeptionList.Add("InnerException:")
                exeptionList.Add(innerException)
            Catch
                'buffet Fehler
            End Try
            exeptionList.Add("")
            If Not readFailed Then ListOfString2TXT(exeptionList)
            ' Only Critical shows the full ToString, including the stack trace.
            Select Case messageboxstyle
                Case MsgBoxStyle.Critical
                    MsgBox(newException.ToString(), messageboxstyle)
                Case Else
                    MsgBox(newException.Message, messageboxstyle)
            End Select

        Catch ex As Exception
            ' Reached when composing, writing or showing the entry fails.
            MsgBox(ex.Message, , "Fehler konnte nicht gespeichert werden. Bitte wenden Sie sich an den Support.")
        End Try

    End Sub

    ''' <summary>
    ''' Returns an empty list when the log does not exist yet, so a first call to Add starts a fresh
    ''' file.
    ''' </summary>
    Public Shared Function TXT2ListOfString() As List(Of String)
        TXT2ListOfString = New List(Of String)
        If File.Exists(exceptionFilePath) Then
            TXT2ListOfString.AddRange(IO.File.ReadAllLines(exceptionFilePath, System.Text.Encoding.Default))
        End If
    End Function


    ''' <summary>
    ''' The log folder is never created here: when it is missing, nothing is written and False is
    ''' returned.
    ''' </summary>
    Public Shared Function ListOfString2TXT(lst As List(Of String)) As Boolean
        Dim logFile As New IO.FileInfo(exceptionFilePath)
        If logFile.Directory.Exists Then
            IO.File.WriteAllLines(exceptionFilePath, lst.ToArray(), System.Text.Encoding.Default)
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' The mail is only opened in an inspector window for the user to review and send, and any
    ''' failure falls back to a plain message.
    ''' </summary>
    Public Shared Sub SendMail()
        Try
            Dim outlookApp As Microsoft.Office.Interop.Outlook.Application
            Try
                outlookApp = New Microsoft.Office.Interop.Outlook.Application
            Catch ex As Exception
                outlookApp = New Microsoft.Office.Interop.Outlook.Application
            End Try
            Dim mi As Microsoft.Office.Interop.Outlook.MailItem = CType(outlookApp.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem), Microsoft.Office.Interop.Outlook.MailItem)
            With mi
                .Subject = String.Format("Supportanfrage Outlook TordeZa v{0}", Application.ProductVersion)
                .To = "support@vendor.example"
                .Attachments.Add(GetErrorLogFile)
                .GetInspector.Activate()
            End With
        Catch ex As Exception
            MsgBox("Fehler beim automatischen Erstellen der Supportemail. Bitte wenden Sie sich an den Support - support@vendor.example")
        End Try
    End Sub

    ''' <summary>
    ''' Writing empty text in append mode creates a missing log, so there is always something to
    ''' zip.
    ''' </summary>
    Public Shared Function GetErrorLogFile() As String
        Try
            If Not File.Exists(exceptionFilePath) Then
                My.Computer.FileSystem.WriteAllText(exceptionFilePath, "", True)
            End If

            Dim zipFileName As String = String.Format("{0}\ErrorLogFile.zip", New FileInfo(exceptionFilePath).DirectoryName)
            ' File.Create overwrites any archive left from an earlier call.
            Using s As New ICSharpCode.SharpZipLib.Zip.ZipOutputStream(File.Create(zipFileName))
                s.SetLevel(9) ' 0-9, 9 being the highest level of compression  

                Dim fs = File.OpenRead(exceptionFilePath)
                ' The upper bound is Length minus one, so a 120-byte log gives a 120-element
                ' buffer.
                Dim buffer(fs.Length - 1) As Byte
                fs.Read(buffer, 0, buffer.Length)
                Dim entry As New ICSharpCode.SharpZipLib.Zip.ZipEntry(Path.GetFileName(exceptionFilePath))
                entry.DateTime = DateTime.Now
                entry.Size = fs.Length
                fs.Close()
                s.PutNextEntry(entry)
                s.Write(buffer, 0, buffer.Length)
                s.Finish()
                s.Close()
            End Using
            Return zipFileName
        Catch ex As Exception
            ' Any failure yields Nothing instead of a path.
            Return Nothing
        End Try
    End Function

End Class
