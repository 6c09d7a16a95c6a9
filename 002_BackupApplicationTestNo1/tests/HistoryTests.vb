' The history table of backupDataSet1, through its typed members.
Public Class HistoryTests

    ''' <summary>
    ''' The two rows share a filename but not a folder, and the table accepts both because only the
    ''' filename and folder pair must be unique. The duplicate test below builds on this.
    ''' </summary>
    Private Shared Function NewHistory() As backupDataSet1
        Dim history As New backupDataSet1()
        history.history.AddhistoryRow(1, "a.txt", 3, "2026-12-01", "/backups")
        history.history.AddhistoryRow(2, "a.txt", 5, "2026-12-02", "/other")
        Return history
    End Function

    ''' <summary>
    ''' Rows are matched by filename and folder rather than by position, so row order in the loaded
    ''' copy does not matter. Every column value is then compared through ItemArray.
    ''' </summary>
    Private Shared Sub AssertSameRows(ByVal expected As backupDataSet1, ByVal actual As backupDataSet1)
        Assert.Equal(expected.history.Count, actual.history.Count)
        For Each row As backupDataSet1.historyRow In expected.history
            Dim found As backupDataSet1.historyRow = actual.history.FindByfilenamebackup_folder(row.filename, row.backup_folder)
            Assert.Equal(row.ItemArray, found.ItemArray)
        Next
    End Sub

    <Fact>
    Public Sub AddedRowsAreFoundByTheirKeyAndRemovedOneByOne()
        Dim history As backupDataSet1 = NewHistory()

        Dim found As backupDataSet1.historyRow = history.history.FindByfilenamebackup_folder("a.txt", "/other")
        Assert.Equal(2, found.backup_id)
        Assert.Equal(5.0, found.size)
        Assert.Equal("2026-12-02", found.backup_date)

        ' After removal, key lookup returns Nothing for that pair. The other row with the same
        ' filename stays and keeps id 1.
        history.history.RemovehistoryRow(found)
        Assert.Null(history.history.FindByfilenamebackup_folder("a.txt", "/other"))
        Assert.Equal(1, history.history.FindByfilenamebackup_folder("a.txt", "/backups").backup_id)
    End Sub

    ''' <summary>
    ''' The nested test classes call the outer class's Shared NewHistory directly.
    ''' </summary>
    Public Class TableRules

        <Fact>
        Public Sub SameFileInSameFolderIsRefused()
            Dim history As backupDataSet1 = NewHistory()
            ' The new row repeats the first row's filename and folder. A different id, size and
            ' date do not help, so the pair alone decides.
            Assert.Throws(Of ConstraintException)(Sub() history.history.AddhistoryRow(3, "a.txt", 7, "2026-12-03", "/backups"))
        End Sub

        <Fact>
        Public Sub FilenameAndFolderAreRequired()
            Dim history As New backupDataSet1()
            ' NewhistoryRow gives a detached row whose columns start null. Leaving either filename
            ' or folder unset makes the add throw, while the other columns may stay null, as the
            ' next test shows.
            Dim noFilename As backupDataSet1.historyRow = history.history.NewhistoryRow()
            noFilename.backup_folder = "/backups"
            Assert.Throws(Of NoNullAllowedException)(Sub() history.history.AddhistoryRow(noFilename))
            Dim noFolder As backupDataSet1.historyRow = history.history.NewhistoryRow()
            noFolder.filename = "a.txt"
            Assert.Throws(Of NoNullAllowedException)(Sub() history.history.AddhistoryRow(noFolder))
        End Sub

        <Fact>
        Public Sub NullSizeAndDateAreReportedAndNotRead()
            Dim history As New backupDataSet1()
            Dim row As backupDataSet1.historyRow = history.history.NewhistoryRow()
            row.filename = "a.txt"
            row.backup_folder = "/backups"
            history.history.AddhistoryRow(row)

            ' Null size and date are reported through the Is...Null methods. Reading the typed
            ' properties on those null values throws StrongTypingException rather than returning a
            ' default.
            Assert.True(row.IssizeNull())
            Assert.True(row.Isbackup_dateNull())
            Assert.Throws(Of StrongTypingException)(Function() row.size)
            Assert.Throws(Of StrongTypingException)(Function() row.backup_date)
        End Sub

    End Class

    ''' <summary>
    ''' Both tests turn NewHistory's rows into text, load them into a new set and compare them with
    ''' AssertSameRows.
    ''' </summary>
    Public Class RoundTrips

        <Fact>
        Public Sub XmlWithSchemaGivesTheSameRows()
            Dim history As backupDataSet1 = NewHistory()
            Dim xml As New StringWriter()
            ' WriteSchema writes the table definition ahead of the rows, and ReadXml on the fresh
            ' typed set reads both back.
            history.WriteXml(xml, XmlWriteMode.WriteSchema)

            Dim loaded As New backupDataSet1()
            loaded.ReadXml(New StringReader(xml.ToString()))
            AssertSameRows(history, loaded)
        End Sub

        <Fact>
        Public Sub XmlSerializerGivesTheSameRows()
            Dim history As backupDataSet1 = NewHistory()
            ' XmlSerializer handles the whole typed DataSet class, which is a separate path from
            ' WriteXml and ReadXml.
            Dim serializer As New XmlSerializer(GetType(backupDataSet1))
            Dim xml As New StringWriter()
            serializer.Serialize(xml, history)

            Dim loaded As backupDataSet1 = CType(serializer.Deserialize(New StringReader(xml.ToString())), backupDataSet1)
            AssertSameRows(history, loaded)
        End Sub

    End Class

    <Fact>
    Public Sub CloneIsTheSameClassWithAnEmptyHistory()
        ' Clone copies the structure without any rows. IsType checks that the clone is this typed
        ' class, and Same checks that its history property is the table found by name.
        Dim clone As backupDataSet1 = Assert.IsType(Of backupDataSet1)(NewHistory().Clone())
        Assert.Same(clone.Tables("history"), clone.history)
        Assert.Equal(0, clone.history.Count)
    End Sub

End Class
