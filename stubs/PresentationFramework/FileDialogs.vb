' Stand-in for WPF's file dialogs in PresentationFramework (Microsoft.Win32.OpenFileDialog and
' SaveFileDialog), which Mono lacks. 005's frmMain only declares a field of each type (ofd, sfd)
' and calls no member, so the classes are empty; they exist so that frmMain loads under Mono.
Namespace Microsoft.Win32

    Public NotInheritable Class OpenFileDialog
    End Class

    Public NotInheritable Class SaveFileDialog
    End Class

End Namespace
