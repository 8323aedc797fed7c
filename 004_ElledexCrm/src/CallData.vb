''' <summary>
''' Holds the details of a single phone call; description, subject and duration start empty or zero,
''' and start time starts at creation.
''' </summary>
Public Class CallData
        Public Description As String = ""
        Public Calldirection As Boolean
        Public ContactGuid As String
        Public Duration As Integer = 0
        Public StartTime As System.DateTime = System.DateTime.Now
        Public Subject As String = ""
        Public PhoneNumber As String
End Class
