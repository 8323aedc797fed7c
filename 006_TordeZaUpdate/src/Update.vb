Imports System.IO
Imports PGK.Extensions
Imports System.Text.RegularExpressions
Imports System.Text
Imports System.Net

Public Class Update

    ''' <summary>
    ''' Bare host name without a scheme, unlike the download URLs below.
    ''' </summary>
    Public Const URLHompage As String = "www.vendor.example"
    ' Get the url used for latest version number checking
    Public Shared URLUpdateTXT As String = "http://downloads.vendor.example/software/oiphone/TordeZaUpdate.txt"
    ''' <summary>
    ''' Feed tried first for non-internal installs; the older feed in URLUpdateTXT is the fallback
    ''' when this one yields nothing.
    ''' </summary>
    Public Shared URLUpdateTXTNew As String = "http://downloads.vendor.example/software/oiphone/TordeZaUpdateNew.txt"
    ''' <summary>
    ''' The {0} placeholder takes the main version number, e.g. main version 4 gives the V4 folder.
    ''' CheckForUpdates overwrites this shared field with the formatted URL, so after that the
    ''' placeholder is gone.
    ''' </summary>
    Public Shared URLUpdateSetup = "http://downloads.vendor.example/software/oiphone/V{0}/TordeZaSetup.msi"
    Public Shared URLUpdateSetupInt As String = "http://downloads.vendor.example/software/intern/TordeZaSetup.msi"
    Public Shared URLUpdateTXTInt As String = "http://downloads.vendor.example/software/intern/TordeZaUpdate.txt"
    ''' <summary>
    ''' Cached feed text shared by all version lookups, filled on the first GetNewVersionString call
    ''' and never cleared here, so later lookups reuse the first download.
    ''' </summary>
    Public Shared UpdateTXT As String
    Public Shared InstalledVersionEXE = My.Application.Info.DirectoryPath & "\TordeZa.exe"
    ''' <summary>
    ''' Set only by CheckURLSinReg when the registry flag AutoUpdateIntern is on.
    ''' </summary>
    Public Shared InterneVersion As Boolean
    Public Shared UpgradeableVersionInstalled As Boolean

    Public Shared Function CheckForUpdates(lic As Boolean) As Boolean
        Return CheckForUpdates(lic, False)
    End Function

    ''' <summary>
    ''' Checks the installed main version line first and only then the next main version, so a minor
    ''' update within the same line always wins over a major upgrade. Returns True only when the
    ''' updater dialog was shown.
    ''' </summary>
    Public Shared Function CheckForUpdates(lic As Boolean, withOutAskingUser As Boolean) As Boolean
        Try
            ' URLs im Reg prüfen
            CheckURLSinReg()
            Helper.SetLastUpdateCheck()

            ' Main versions string
            Dim mainVersion As String = Helper.GetVersion.Substring(0, 1)
            ' Whole version
            Dim currentVersion As String = Helper.GetVersion
            ' Check if a newer version of the installed main version is available
            If CheckIfIsNewerVersion(GetNewVersionString(mainVersion, False), currentVersion) Then
                If InterneVersion = False Then URLUpdateSetup = String.Format(URLUpdateSetup, mainVersion)
                DownloadAndInstallNewVersion(lic, mainVersion, withOutAskingUser)
                Return True
            End If
            ' Check if the next main version is available
            Dim nextMainVersion As Integer = CInt(mainVersion)
            ' Main version "3" leads to a lookup of "Version 4..." in the same cached feed text.
            nextMainVersion += 1
            Dim nextMainVersionString As String = GetNewVersionString(nextMainVersion)
            ' The emptiness check matters because a feed without a matching entry returns an empty
            ' string rather than the installed version.
            If Not String.IsNullOrWhiteSpace(nextMainVersionString) AndAlso CheckIfIsNewerVersion(nextMainVersionString, currentVersion) Then
                UpgradeableVersionInstalled = True
                If InterneVersion = False Then
                    URLUpdateSetup = String.Format(URLUpdateSetup, nextMainVersion.ToString)
                End If
                DownloadAndInstallNewVersion(lic, nextMainVersion.ToString, withOutAskingUser)
                Return True
            End If

        Catch ex As Exception
            ' Any failure in the whole check ends up here and the method reports False.
            MsgBox(String.Format("Update fehlgeschlagen!{0}{0}{1}", vbCrLf, ex.Message), MsgBoxStyle.Critical)
        End Try
        Return False
    End Function


    Public Shared Sub DownloadAndInstallNewVersion(lic As Boolean, mainVersion As String, Optional withOutAskingUser As Boolean = False)
        ' The dialog gets both the installed version and the feed version with its Stand value
        ' appended.
        Using Frm = New frmUpdater(lic, Helper.GetVersion, GetNewVersionString(mainVersion, True), withOutAskingUser)
            Frm.ShowDialog()
        End Using

    End Sub

    ''' <summary>
    ''' Reads the feed via GetContentFromURLUpdateTXTNew, then GetContentFromURLUpdateTXT, and
    ''' extracts the version for one main version.
    ''' </summary>
    Friend Shared Function GetNewVersionString(mainVersion As String, Optional withDate As Boolean = False) As String
        If Not InterneVersion AndAlso String.IsNullOrWhiteSpace(UpdateTXT) Then UpdateTXT = GetContentFromURLUpdateTXTNew()
        If String.IsNullOrWhiteSpace(UpdateTXT) Then UpdateTXT = GetContentFromURLUpdateTXT()
        Try
            If Not String.IsNullOrWhiteSpace(UpdateTXT) Then
                ' With mainVersion "3" and text "Version 3.2.1 ... Stand: 7.4", the version group
                ' is "3.2.1" and stand is "7.4". With withDate that becomes "3.2.1 (Stand: 7.4)".
                ' Only the first matching entry is used.
                Dim m As Match = Regex.Match(UpdateTXT, String.Format("Version\s+(?'version'{0}[\d\.]+).+Stand:*\s*(?'stand'[\d\.]+)", mainVersion))
                Dim version As String = m.Groups("version").Value
                Dim stand As String = m.Groups("stand").Value
                If withDate Then Return String.Format("{0} (Stand: {1})", version, stand) Else Return version
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
        ' Reached when no feed text could be fetched or the match threw. The installed version is
        ' returned, so CheckIfIsNewerVersion sees equal versions and reports no update.
        Return Helper.GetVersion
    End Function

    ''' <summary>
    ''' Downloads the text at URLUpdateTXT and returns it, or an empty string when both the direct
    ''' and the proxy attempt fail.
    ''' </summary>
    Public Shared Function GetContentFromURLUpdateTXT() As String
        Dim webReq As WebRequest
        Dim webResp As WebResponse
        Dim l_strReturnValue As String = ""

        Try
            webReq = WebRequest.Create(URLUpdateTXT)

            webReq.Method = "GET"
            Try
                ' Without proxy
                webResp = webReq.GetResponse()
                Dim read As StreamReader = New StreamReader(webResp.GetResponseStream, Encoding.Default)

                l_strReturnValue = read.ReadToEnd()
                read.Close()
                webResp.Close()
            Catch ex As Exception
                ' The fallback uses the proxy configured in the current user's Windows Internet
                ' Settings, with the logged-on user's network credentials.
                Dim proxyWebstring As String = ""
                ' Try with proxy
                Try
                    proxyWebstring = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Internet Settings", "ProxyServer", "")
                Catch ex2 As Exception

                End Try
                If proxyWebstring IsNot "" Then
                    Dim myProxy As New WebProxy(proxyWebstring)
                    myProxy.Credentials = System.Net.CredentialCache.DefaultNetworkCredentials()
                    webReq.Proxy = myProxy
                    webResp = webReq.GetResponse()

                    Dim read As StreamReader = New StreamReader(webResp.GetResponseStream, Encoding.Default)
                    l_strReturnValue = read.ReadToEnd()
                    read.Close()
                    webResp.Close()
                End If
            End Try
        Catch ex As Exception
        End Try
        ' Every exception is swallowed above, so callers only ever see text or an empty string.
        Return l_strReturnValue


    End Function

    ''' <summary>
    ''' Same direct-then-proxy download as GetContentFromURLUpdateTXT, but from URLUpdateTXTNew.
    ''' </summary>
    Public Shared Function GetContentFromURLUpdateTXTNew() As String
        Dim webReq As WebRequest
        Dim webResp As WebResponse
        Dim l_strReturnValue As String = ""

        Try
            webReq = WebRequest.Create(URLUpdateTXTNew)

            webReq.Method = "GET"
            Try
                ' Without proxy
                webResp = webReq.GetResponse()
                Dim read As StreamReader = New StreamReader(webResp.GetResponseStream, Encoding.Default)

                l_strReturnValue = read.ReadToEnd()
                read.Close()
                webResp.Close()
            Catch ex As Exception
                Dim proxyWebstring As String = ""
                ' Try with proxy
                Try
                    proxyWebstring = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Internet Settings", "ProxyServer", "")
                Catch ex2 As Exception

                End Try
                If proxyWebstring IsNot "" Then
                    Dim myProxy As New WebProxy(proxyWebstring)
                    myProxy.Credentials = System.Net.CredentialCache.DefaultNetworkCredentials()
                    webReq.Proxy = myProxy
                    webResp = webReq.GetResponse()

                    Dim read As StreamReader = New StreamReader(webResp.GetResponseStream, Encoding.Default)
                    l_strReturnValue = read.ReadToEnd()
                    read.Close()
                    webResp.Close()
                End If
            End Try
        Catch ex As Exception
        End Try
        Return l_strReturnValue


    End Function

    ''' <summary>
    ''' Returns True only when newVersionString parses to a strictly higher Version than
    ''' oldVersionString, unless the registry override below applies. Any parse failure gives False.
    ''' </summary>
    Public Shared Function CheckIfIsNewerVersion(newVersionString As String, oldVersionString As String) As Boolean
        Try
            Dim oldVersion As Version
            Dim newVersion As Version

            Try
                Using rk As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Pelnenix Software\TordeZa")
                    ' A true NoVersionsCheck value under the product key skips all comparison and
                    ' reports a newer version.
                    If rk.IsNotNull AndAlso CBool(rk.GetValue("NoVersionsCheck")) Then Return True
                End Using
            Catch
            End Try

            If newVersionString.Split(".").Length < 4 Then newVersionString += ".0"
            If oldVersionString.Split(".").Length < 4 Then oldVersionString += ".0"
            ' ".0" can only come from an empty input, i.e. a feed without a matching entry.
            If newVersionString = ".0" Then Return False

            oldVersion = New Version(oldVersionString)
            newVersion = New Version(newVersionString)
            If newVersion <= oldVersion Then Return False

            If newVersionString = oldVersionString Then Return False

        Catch
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Must run before the first feed download, because the fetched text is cached in UpdateTXT and
    ''' later URL changes would not affect it.
    ''' </summary>
    Public Shared Sub CheckURLSinReg()
        Try
            Using rk As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Pelnenix Software\TordeZa")
                If rk.IsNotNull AndAlso CBool(rk.GetValue("AutoUpdateIntern")) Then
                    ' The internal setup URL has no {0} placeholder, so the String.Format calls in
                    ' CheckForUpdates are skipped while InterneVersion is set.
                    URLUpdateSetup = URLUpdateSetupInt
                    URLUpdateTXT = URLUpdateTXTInt
                    InterneVersion = True
                End If
            End Using
        Catch
        End Try
    End Sub

End Class
