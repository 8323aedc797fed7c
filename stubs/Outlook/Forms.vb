' Stand-in for Outlook's interop library: the plain windows behind Display and PickFolder,
' and the stand-in's log line (OUTLOOK_STUB_LOG, else standard error).
Imports System.Windows.Forms

Namespace Microsoft.Office.Interop.Outlook

    Friend Module StandInForms

        Friend Sub Log(text As String)
            Try
                Dim p = Environment.GetEnvironmentVariable("OUTLOOK_STUB_LOG")
                If String.IsNullOrWhiteSpace(p) Then
                    Console.Error.WriteLine("[Outlook stand-in] " & text)
                Else
                    IO.File.AppendAllText(p, Date.Now.ToString("s") & " " & text & Environment.NewLine)
                End If
            Catch
            End Try
        End Sub

        ''' <summary>OUTLOOK_STUB_DISPLAY=0 (or off/no/false) keeps every window shut.</summary>
        Private Function WindowsOff() As Boolean
            Dim v = Environment.GetEnvironmentVariable("OUTLOOK_STUB_DISPLAY")
            Return v IsNot Nothing AndAlso {"0", "off", "no", "false", "none"}.Contains(v.Trim().ToLowerInvariant())
        End Function

        Private Function NewForm(title As String) As Form
            Return New Form With {.Text = "Outlook stand-in - " & title, .Width = 520, .Height = 460, .StartPosition = FormStartPosition.CenterScreen}
        End Function

        ''' <summary>On the program's UI thread when it has one, else on a thread of its own.</summary>
        Friend Sub ShowItem(item As StandInItem, modal As Boolean)
            Log("Display " & item.MessageClass & " " & item.EntryIDValue & " " & item.Title())
            If WindowsOff() Then Return
            Dim ownThread = False
            Dim show As Action = Sub()
                                     Try
                                         Dim f = NewForm(item.Title())
                                         ' The window shows the item's stored fields as read-only
                                         ' text in a plain form. In Outlook, Display opens the
                                         ' item in its own editable Inspector form.
                                         f.Controls.Add(New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill, .Text = item.Describe()})
                                         If modal Then
                                             f.ShowDialog()
                                             f.Dispose()
                                         ElseIf Not ownThread Then
                                             f.Show()
                                         Else
                                             Global.System.Windows.Forms.Application.Run(f)
                                         End If
                                     Catch ex As Exception When Not TypeOf ex Is Threading.ThreadAbortException
                                         Log("Display failed: " & ex.Message)
                                     End Try
                                 End Sub
            Try
                Dim owner = If(Global.System.Windows.Forms.Application.OpenForms.Count > 0, Global.System.Windows.Forms.Application.OpenForms(0), Nothing)
                If owner IsNot Nothing AndAlso owner.IsHandleCreated Then
                    If modal Then owner.Invoke(show) Else owner.BeginInvoke(show)
                    Return
                End If
            Catch ex As Exception
                Log("Display failed: " & ex.Message)
                Return
            End Try
            ownThread = True
            Dim t As New Threading.Thread(Sub() show()) With {.IsBackground = True}
            t.SetApartmentState(Threading.ApartmentState.STA)
            t.Start()
            If modal Then t.Join()
        End Sub

        ''' <summary>A list of the store's folders; Nothing when cancelled or when no window can be shown.</summary>
        Friend Function PickFolder(all As List(Of Folder)) As Folder
            ' With windows switched off, no dialog appears and Nothing comes back as if the user
            ' had cancelled. Outlook's PickFolder always shows its Select Folder dialog.
            If WindowsOff() Then Return Nothing
            Try
                Using f = NewForm("Select Folder")
                    Dim list As New ListBox With {.Dock = DockStyle.Fill}
                    list.Items.AddRange(all.Select(Function(x) CObj(x.FolderPath)).ToArray())
                    Dim ok As New Button With {.Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
                    f.Controls.Add(list)
                    f.Controls.Add(ok)
                    f.AcceptButton = ok
                    AddHandler list.DoubleClick, Sub() f.DialogResult = DialogResult.OK
                    If f.ShowDialog() = DialogResult.OK AndAlso list.SelectedIndex >= 0 Then Return all(list.SelectedIndex)
                End Using
            Catch ex As Exception When Not TypeOf ex Is Threading.ThreadAbortException
                Log("PickFolder failed: " & ex.Message)
            End Try
            Return Nothing
        End Function
    End Module

End Namespace
