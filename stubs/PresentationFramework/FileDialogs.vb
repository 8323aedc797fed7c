' Stand-in for WPF's file dialogs in PresentationFramework (Microsoft.Win32), which Mono lacks:
' the members TordeZa's frmMain uses, over the Windows Forms dialogs.
Namespace Microsoft.Win32

    Public MustInherit Class FileDialog
        Public Property Filter As String = ""
        Public Property FileName As String = ""

        Protected MustOverride Function CreateDialog() As System.Windows.Forms.FileDialog

        ''' <summary>True when the user chose a file, False when the dialog was cancelled.</summary>
        Public Function ShowDialog() As Boolean?
            Using dlg = CreateDialog()
                dlg.Filter = Filter
                dlg.FileName = FileName
                If dlg.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Return False
                FileName = dlg.FileName
                Return True
            End Using
        End Function
    End Class

    Public Class OpenFileDialog
        Inherits FileDialog
        Protected Overrides Function CreateDialog() As System.Windows.Forms.FileDialog
            Return New System.Windows.Forms.OpenFileDialog()
        End Function
    End Class

    Public Class SaveFileDialog
        Inherits FileDialog
        Protected Overrides Function CreateDialog() As System.Windows.Forms.FileDialog
            Return New System.Windows.Forms.SaveFileDialog()
        End Function
    End Class

End Namespace
