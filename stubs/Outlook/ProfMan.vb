' Stand-in for the ProfMan profile library of the Outlook alternate (RDO) path, which these
' machines lack: creating its Profiles object fails as it does where ProfMan isn't installed.
Namespace Interop.ProfMan

    Public Class Profiles
        Public Sub New()
            Throw New Runtime.InteropServices.COMException("ProfMan is not installed (class not registered).", &H80040154)
        End Sub

        Public ReadOnly Property DefaultProfile As Object
            Get
                Return Nothing
            End Get
        End Property
    End Class

End Namespace
