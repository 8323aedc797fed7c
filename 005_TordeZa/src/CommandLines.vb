''' <summary>
''' The arguments TordeZa is started with, and those of a second start that the running instance
''' receives: a phone number (also as tel: or callto: link) is dialled on the watched line.
''' </summary>
Public Module CommandLines

    Public Sub Check(args As IEnumerable(Of String))
        For Each arg In args
            Dim number = Text.RegularExpressions.Regex.Replace(arg, "^(tel|callto):(//)?", "", Text.RegularExpressions.RegexOptions.IgnoreCase)
            If Text.RegularExpressions.Regex.IsMatch(number, "^\+?[0-9 /()-]{3,}$") Then Helper.MakeCall(number)
        Next
    End Sub

End Module
