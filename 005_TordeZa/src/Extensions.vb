Imports System.Runtime.CompilerServices
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
''' The program's own extension methods: message boxes, the saved last-calls list, XML values and
''' web pages.
''' </summary>
Public Module Extensions

    <Extension()>
    Public Function ShowMsgBox(text As String, Optional buttons As MessageBoxButtons = MessageBoxButtons.OK, Optional icon As MessageBoxIcon = MessageBoxIcon.Information) As DialogResult
        Return MessageBox.Show(text, "TordeZa", buttons, icon)
    End Function

    <Extension()>
    Public Function ShowMsgBox(owner As Form, text As String, Optional buttons As MessageBoxButtons = MessageBoxButtons.OK, Optional icon As MessageBoxIcon = MessageBoxIcon.Information) As DialogResult
        Return MessageBox.Show(owner, text, "TordeZa", buttons, icon)
    End Function

    ''' <summary>Reads a list saved with the BinaryFormatter; a missing or unreadable file gives an empty list.</summary>
    <Extension()>
    Public Sub LoadFromFile(Of T)(ByRef list As List(Of T), path As String)
        Try
            If IO.File.Exists(path) Then
                Using stream = IO.File.OpenRead(path)
                    list = CType(New BinaryFormatter().Deserialize(stream), List(Of T))
                End Using
                Return
            End If
        Catch ex As Exception
            Logging.AddLog("Liste konnte nicht gelesen werden: " & ex.Message, True)
        End Try
        list = New List(Of T)
    End Sub

    <Extension()>
    Public Sub SaveToFile(Of T)(list As List(Of T), path As String)
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
        Using stream = IO.File.Create(path)
            Call New BinaryFormatter().Serialize(stream, list)
        End Using
    End Sub

    ''' <summary>The value of the first element of that name, or Nothing.</summary>
    <Extension()>
    Public Function GetValue(doc As XDocument, name As String) As String
        Return doc.Descendants().FirstOrDefault(Function(e) e.Name.LocalName = name)?.Value
    End Function

    Public Function GetWebContentFromWebPage(url As Uri) As String
        Using client As New Net.WebClient With {.Encoding = Text.Encoding.UTF8}
            Return client.DownloadString(url)
        End Using
    End Function

End Module
