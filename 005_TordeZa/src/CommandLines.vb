''' <summary>
''' The arguments TordeZa is started with, and those of a second start that the running instance
''' receives: a tel: or callto: link is dialled on the watched line.
''' </summary>
Public Module CommandLines

    Public Sub Check(args As IEnumerable(Of String))
        For Each arg In args
            Dim link = Text.RegularExpressions.Regex.Match(arg, "^(tel|callto):(//)?(?<number>\+?[0-9 /()-]{3,})$", Text.RegularExpressions.RegexOptions.IgnoreCase)
            If link.Success Then Helper.MakeCall(NumberHelper.GetPureNumber(link.Groups("number").Value))
        Next
    End Sub

End Module
