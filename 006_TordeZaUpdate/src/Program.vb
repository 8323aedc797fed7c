''' <summary>
''' TordeZaUpdate.exe LICENSED WITHOUTASKING ("True"/"False" each, as TordeZa hands them on): checks for a
''' newer version; asked from the tray menu it also says when there is none or no connection.
''' </summary>
Module Program
    Sub Main(args As String())
        Dim withOutAskingUser = args.Length > 1 AndAlso CBool(args(1))
        If Update.CheckForUpdates(args.Length > 0 AndAlso CBool(args(0)), withOutAskingUser) OrElse withOutAskingUser Then Return
        If String.IsNullOrWhiteSpace(Update.UpdateTXT) Then
            MsgBox(LanguageStrings.NoInternetConnection, MsgBoxStyle.Exclamation)
        Else
            MsgBox(String.Format("Es ist keine neue Version verfügbar.{0}{0}{1}: {2}", vbCrLf, LanguageStrings.CurrentInstalledVersion, Helper.GetVersion), MsgBoxStyle.Information)
        End If
    End Sub
End Module
