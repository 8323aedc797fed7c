''' <summary>
''' Start of the profile manager: where the automatic choice is on, profiles.ini picks the profile;
''' otherwise the user chooses one in frmProfiles.
''' </summary>
Module Program
    Sub Main()
        If ProfilManager.AutoSelection.RunAutoProfil() Then Return
        Application.Run(New frmProfiles)
    End Sub
End Module
