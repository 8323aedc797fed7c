Partial Friend Class OLNew

    ''' <summary>
    ''' Removes the index rows of this folder whose Outlook item no longer exists in it. A row
    ''' belongs to the folder by its FolderPathName, the last two parts of the folder's path, as
    ''' GetDataTblFromRDOFolder writes it.
    ''' </summary>
    Public Shared Sub CheckDeletedItems(folder As Object, tbl As DataTable)
        Try
            Dim parts = CStr(folder.FolderPath).Replace("\\", "").Split("\"c).Reverse().ToArray()
            Dim foldername = String.Format("{1}\{0}", parts(0), parts(1))
            Dim existing As New HashSet(Of String)
            Dim table = folder.GetTable()
            While Not table.EndOfTable
                existing.Add(table.GetNextRow()("EntryID").ToString())
            End While
            For Each row In tbl.Select(String.Format("FolderPathName = '{0}'", foldername.Replace("'", "''")))
                If Not existing.Contains(row("EntryID").ToString()) Then row.Delete()
            Next
            tbl.AcceptChanges()
        Catch ex As Exception
            Logging.AddError("Indexer-CheckDeletedItems", ex)
        End Try
    End Sub

End Class
