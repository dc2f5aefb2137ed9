''' <summary>
''' Sonar2 conversion and CSV import, on files the tests write themselves.
''' </summary>
Public Class ImportTests

    ''' <summary>
    ''' xUnit builds a new instance of the class for each Fact, so each test writes its .dat and
    ''' .csv files into a temporary folder of its own.
    ''' </summary>
    Private Folder As String = NewTempFolder()

    ''' <summary>
    ''' A fixed-length text field of a Sonar2 record.
    ''' </summary>
    Private Shared Function Field(ByVal Text As String, ByVal Size As Integer) As Byte()
        ' Gives a zero-filled array of exactly Size bytes with the ASCII bytes of Text copied at
        ' the start. For example, Field("-", 80) is a '-' followed by 79 zero bytes. Text longer
        ' than Size makes Array.Copy throw.
        Dim Bytes(Size - 1) As Byte
        Dim Raw() As Byte = System.Text.Encoding.ASCII.GetBytes(Text)
        Array.Copy(Raw, Bytes, Raw.Length)
        Return Bytes
    End Function

    Private Sub WriteMarkets()
        Dim F As Integer = FreeFile()
        FileOpen(F, Path.Combine(Folder, "markets.dat"), OpenMode.Binary)
        For i As Integer = 1 To 2
            ' Seek positions are 1-based, so record 1 starts at byte 1 and record 2 at byte 977.
            ' The fields add up to 976 bytes (2 for the Boolean, 4 for the Integer, 970 of text),
            ' so each record exactly fills its slot.
            Seek(F, (i - 1) * 976 + 1)
            FilePut(F, False)
            FilePut(F, 100 + i)
            FilePut(F, Field("Market " & i, 80))
            FilePut(F, Field("Editor " & i, 50))
            ' The "-" placeholders are expected back as empty strings: the test asserts that Email
            ' is "".
            FilePut(F, Field("-", 80))
            FilePut(F, Field("555", 30))
            FilePut(F, Field("-", 30))
            FilePut(F, Field("http://m" & i, 100))
            For Line As Integer = 1 To 4
                FilePut(F, Field("Line " & Line, 50))
            Next
            FilePut(F, Field("Pays well", 200))
            FilePut(F, Field("No reprints", 200))
        Next
        FileClose(F)
    End Sub

    Private Sub WriteWorks()
        Dim F As Integer = FreeFile()
        FileOpen(F, Path.Combine(Folder, "stories.dat"), OpenMode.Binary)
        For i As Integer = 1 To 2
            ' Record slots are 548 bytes: 2 + 4 + 80 + 200 + 120 + 20 + 20 + 2 + 100. The Boolean
            ' after the two 20-byte fields is True only for work 202, which the test expects to
            ' come back as Trunked.
            Seek(F, (i - 1) * 548 + 1)
            FilePut(F, False)
            FilePut(F, 200 + i)
            FilePut(F, Field("Story " & i, 80))
            FilePut(F, Field("-", 200))
            FilePut(F, Field("About " & i, 120))
            FilePut(F, Field("SF", 20))
            FilePut(F, Field("4000", 20))
            FilePut(F, i = 2)
            FilePut(F, Field(If(i = 1, "C:\Stories\iron.rtf", ""), 100))
        Next
        FileClose(F)
    End Sub

    ''' <summary>
    ''' Written in the field types that clsSubs.ImportV2New reads, at its 334-byte record starts.
    ''' </summary>
    Private Sub WriteSubs()
        Dim F As Integer = FreeFile()
        FileOpen(F, Path.Combine(Folder, "subs.dat"), OpenMode.Binary)
        For i As Integer = 1 To 3
            Seek(F, (i - 1) * 334 + 1)
            ' The leading True on record 3 marks it deleted. The Integers are the submission, work
            ' and market IDs. Submission 301 links work 201 to market 102, and submission 302
            ' links work 202 to market 101.
            FilePut(F, i = 3)
            FilePut(F, 300 + i)
            FilePut(F, 200 + i)
            FilePut(F, 100 + 3 - i)
            FilePut(F, Field("Sub comment " & i, 200))
            FilePut(F, New Date(2001, i, 10))
            ' Only submission 1 has a return date. The others store OLE date zero. Both Booleans
            ' and the 25.5 Decimal are set only for submission 1, which the test reads back as a
            ' sale with that payment.
            FilePut(F, If(i = 1, New Date(2001, 3, 1), Date.FromOADate(0)))
            FilePut(F, i = 1)
            FilePut(F, i = 1)
            FilePut(F, CDec(If(i = 1, 25.5, 0)))
            FilePut(F, New Byte(91) {})
        Next
        FileClose(F)
    End Sub

    <Fact>
    Public Sub Sonar2DatabaseBecomesASavedProject()
        WriteMarkets()
        WriteWorks()
        WriteSubs()
        Dim NewFile As String = Path.Combine(Folder, "converted.sonar3")
        cProject = New clsProject
        ' ImportSonar2 must both convert the records and set the work's sold and published flags
        ' from the sale submission.
        Assert.True(cProject.ImportSonar2(Folder, NewFile))
        Assert.True(cProject.WorkByID(201).EverSold)
        Assert.True(cProject.WorkByID(201).EverPublished)
        Assert.Equal("C:\Stories\iron.rtf", cProject.WorkByID(201).Filename)

        ' A fresh project loaded from NewFile proves that the conversion was saved to disk, not
        ' just held in memory.
        cProject = New clsProject
        Assert.True(cProject.LoadProj(NewFile))
        Assert.Equal(2, cProject.MarketCount)
        Assert.Equal(2, cProject.WorkCount)
        ' The third submission is flagged deleted.
        Assert.Equal(2, cProject.SubCount)
        Dim m As clsMarket = cProject.MarketByID(102)
        Assert.Equal("Market 2", m.Title)
        Assert.Equal("Editor 2", m.Editor)
        Assert.Equal("", m.Email)
        Assert.Equal("http://m2", m.URL)
        Assert.Equal("Line 4", m(4))
        Assert.Equal("No reprints", m.Guidelines)
        Assert.Equal("About 1", cProject.WorkByID(201).Description)
        Assert.Equal("", cProject.WorkByID(201).Comments)
        Assert.True(cProject.WorkByID(202).Trunked)

        Dim Sold As clsSub = cProject.SubByID(301)
        Assert.Equal("Story 1", cProject.WorkByID(Sold.WorkID).Title)
        Assert.Equal("Market 2", cProject.MarketByID(Sold.MarketID).Title)
        Assert.Equal(New Date(2001, 1, 10), Sold.DateSent)
        Assert.Equal(New Date(2001, 3, 1), Sold.Dateback)
        Assert.True(Sold.Sale)
        Assert.Equal(25.5, Sold.Payment)
        Assert.Equal("Sub comment 1", Sold.Comments)
        Dim Out As clsSub = cProject.SubByID(302)
        Assert.Equal("Market 1", cProject.MarketByID(Out.MarketID).Title)
        Assert.False(Out.Sale)
        Assert.True(cProject.WorkByID(201).EverSold)

        ' The per-table importers must also accept the same files when they are called on their
        ' own.
        Assert.True(New clsWorks().ImportV2New(Path.Combine(Folder, "stories.dat")))
        Assert.True(New clsSubs().ImportV2New(Path.Combine(Folder, "subs.dat")))
    End Sub

    <Fact>
    Public Sub CsvRowsAddEachMarketWorkAndSubmissionOnce()
        NewProject(Folder)
        AddMarket("Old Mag")
        Dim Csv As String = Path.Combine(Folder, "subs.csv")
        ' The headers differ in case and surrounding spaces and include an unused Notes column.
        ' Row 3's DateSent cannot be read as a date. Row 4 names "old mag" and gives Sale as "1".
        ' The last line is empty.
        File.WriteAllLines(Csv, New String() {
            "Notes, datesent ,WORKTITLE,Sale,MarketTitle,DateBack,SubComment,WorkComment",
            "x,2020-01-05,Tale One,yes,New Mag,2020-02-01,Quick reply,Draft 3",
            "x,2020-03-05,Tale Two,no,New Mag,,,",
            "x,not a date,Tale Three,no,Old Mag,,,",
            "x,2020-04-05,Tale One,1,old mag,,,",
            ""})

        ImportSubs(Csv)

        ' Two markets means "old mag" matched the existing "Old Mag". Two works and three
        ' submissions mean the row with the bad date added neither its work nor its submission,
        ' and the empty line added nothing.
        Assert.Equal(2, cProject.MarketCount)
        Assert.Equal(2, cProject.WorkCount)
        Assert.Equal(3, cProject.SubCount)
        Dim TaleOne As clsWork = cProject.WorkByID(cProject.WorkIDByTitle("Tale One"))
        Assert.Equal("Draft 3", TaleOne.Comments)
        Assert.True(TaleOne.EverSold)
        Dim First As clsSub = Nothing
        For Each s As clsSub In cProject.Subs
            ' VB date literals are month/day/year, so this is the 2020-01-05 row.
            If s.DateSent = #1/5/2020# Then First = s
        Next
        Assert.Equal(#2/1/2020#, First.Dateback)
        Assert.Equal("Quick reply", First.Comments)
        Assert.Equal("New Mag", cProject.MarketByID(First.MarketID).Title)

        ' Reloading the project file in Folder shows that ImportSubs saved the three submissions.
        cProject = New clsProject
        cProject.LoadProj(Path.Combine(Folder, "test.sonar3"))
        Assert.Equal(3, cProject.SubCount)
    End Sub

    <Fact>
    Public Sub CsvWithoutDateSentAddsNothingAndSaysWhy()
        NewProject(Folder)
        Dim Csv As String = Path.Combine(Folder, "subs.csv")
        File.WriteAllLines(Csv, New String() {"MarketTitle,StoryTitle,DateBack", "Mag,Tale,2020-01-01"})
        Using Driver As New DialogDriver
            ' Two OK answers are queued. Pending being 0 afterwards means both were used, and the
            ' first message shown must name the missing DateSent column.
            Driver.AnswerMessageBox("OK")
            Driver.AnswerMessageBox("OK")
            ImportSubs(Csv)
            Assert.Equal(0, Driver.Pending)
            Assert.Contains("DateSent", Driver.Said(0))
        End Using

        Assert.Equal(0, cProject.MarketCount + cProject.WorkCount + cProject.SubCount)
    End Sub

End Class
