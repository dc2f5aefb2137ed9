''' <summary>
''' Loading and saving a project file through clsProject.
''' </summary>
Public Class ProjectTests

    ''' <summary>
    ''' Saved under a culture that writes a decimal comma, so numbers must not follow it.
    ''' </summary>
    <Fact>
    Public Sub SavedProjectLoadsBackTheSameData()
        ' de-DE writes 12.5 as "12,5". Saving and loading under it shows whether numbers and dates
        ' in the file depend on the current culture.
        Dim Culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            SaveAndLoadBack()
        Finally
            ' The culture is put back in Finally, so a failed assert does not leave de-DE on the
            ' thread for later tests.
            Threading.Thread.CurrentThread.CurrentCulture = Culture
        End Try
    End Sub

    Private Sub SaveAndLoadBack()
        Dim Filename As String = NewProject(NewTempFolder())
        ' The title, editor, address and guidelines hold &, <, >, double quotes and a CRLF line
        ' break, all of which must be escaped on save and come back unchanged.
        Dim m As clsMarket = AddMarket("Tales <of> ""Wonder"" & Co")
        m.Editor = "Ann & Bob"
        m.Email = "ed@example.com"
        m(1) = "1 High St"
        m(4) = "Town <North>"
        m.Guidelines = "No ""simultaneous"" subs" & vbCrLf & "Line two"
        m.LastUpdated = New Date(2020, 2, 3)
        ' True marks the work as trunked. Its submission saved as a sale below is what EverSold is
        ' later checked against.
        Dim w As clsWork = AddWork("Fish & Chips <draft>", True)
        w.Words = "3500"
        w.Genre = "SF"
        w.Description = "A ""fishy"" tale"
        Dim Sold As clsSub = AddSub(w, m, New Date(2021, 1, 5), New Date(2021, 3, 7), True, 12.5)
        Sold.Comments = "Paid < late > & ""fine"""
        Dim Out As clsSub = AddSub(w, m, New Date(2022, 6, 1))
        ' Save writes to test.sonar3, the file NewProject saved the empty project as.
        Assert.True(cProject.Save())

        ' A fresh project, so every value checked below comes from the file.
        cProject = New clsProject
        Assert.True(cProject.LoadProj(Filename))

        Dim m2 As clsMarket = cProject.MarketByID(m.IDCode)
        Assert.Equal(m.Title, m2.Title)
        Assert.Equal(m.Editor, m2.Editor)
        Assert.Equal(m.Email, m2.Email)
        Assert.Equal(m(1), m2(1))
        Assert.Equal(m(4), m2(4))
        Assert.Equal(m.Guidelines, m2.Guidelines)
        Assert.Equal(m.LastUpdated, m2.LastUpdated)
        Dim w2 As clsWork = cProject.WorkByID(w.IDCode)
        Assert.Equal(w.Title, w2.Title)
        Assert.Equal(w.Words, w2.Words)
        Assert.Equal(w.Genre, w2.Genre)
        Assert.Equal(w.Description, w2.Description)
        Assert.True(w2.Trunked)
        Assert.True(w2.EverSold)
        Dim s2 As clsSub = cProject.SubByID(Sold.IDCode)
        Assert.Equal(New Date(2021, 1, 5), s2.DateSent)
        Assert.Equal(New Date(2021, 3, 7), s2.Dateback)
        Assert.True(s2.Sale)
        Assert.Equal(12.5, s2.Payment)
        Assert.Equal(Sold.Comments, s2.Comments)
        Assert.Equal(w.IDCode, s2.WorkID)
        Assert.Equal(m.IDCode, s2.MarketID)
        Dim o2 As clsSub = cProject.SubByID(Out.IDCode)
        ' The submission saved with no reply still holds the FromOADate(-1) marker after
        ' reloading.
        Assert.Equal(Date.FromOADate(-1), o2.Dateback)
        Assert.False(o2.Sale)
        Assert.Equal(2, cProject.SubCount)
    End Sub

    <Fact>
    Public Sub LoadingAMissingFileFailsAndLeavesNoFileOpen()
        cProject = New clsProject
        ' The folder is new and empty, so the file cannot exist.
        Assert.False(cProject.LoadProj(Path.Combine(NewTempFolder(), "none.sonar3")))
        ' A failed load leaves CurrentFile as an empty string, not Nothing.
        Assert.Equal("", cProject.CurrentFile)
    End Sub

End Class
