' Records every file of a folder in the backup history file, then prints the history.
Module Program

    Function Main(ByVal args() As String) As Integer
        If args.Length <> 2 Then
            Console.Error.WriteLine("usage: <folder> <history file>")
            Return 2
        End If
        Dim folder As String = args(0)
        Dim historyFile As String = args(1)

        Dim history As New backupDataSet()
        ' If the history file exists it is loaded before any new rows are added, so files recorded
        ' on earlier runs count as duplicates.
        If File.Exists(historyFile) Then
            history.ReadXml(historyFile)
        End If

        For Each path As String In Directory.GetFiles(folder)
            Dim info As New FileInfo(path)
            Try
                ' The id is the current row count plus one, so with two rows already present the
                ' next file gets 3. The date is year-month-day text.
                history.history.AddhistoryRow(history.history.Count + 1, info.Name, info.Length, Date.Today.ToString("yyyy-MM-dd"), folder)
            Catch ex As ConstraintException
                ' An add that repeats a filename and folder pair throws ConstraintException. The
                ' file is reported and skipped, and the other files are still recorded.
                Console.WriteLine(info.Name & " is already recorded for " & folder & ", skipped")
            End Try
        Next

        ' The schema is written together with the rows.
        history.WriteXml(historyFile, XmlWriteMode.WriteSchema)
        For Each row As backupDataSet.historyRow In history.history
            Console.WriteLine(row.backup_id & vbTab & row.filename & vbTab & row.size & vbTab & row.backup_date & vbTab & row.backup_folder)
        Next
        Return 0
    End Function

End Module
