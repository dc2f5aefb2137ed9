''' <summary>
''' The pick list and the market window, driven the way a user drives them.
''' </summary>
Public Class ScreenTests
    Implements IDisposable

    Private Main As frmMain
    Private Filename As String
    Private Mag, Zine As clsMarket
    Private Story As clsWork

    ''' <summary>
    ''' Two markets and one work, with a sale at Mag and a submission still out at Zine. Each test
    ''' changes or reads these.
    ''' </summary>
    Public Sub New()
        Main = OpenMainWindow()
        Filename = NewProject(NewTempFolder())
        Mag = AddMarket("Mag")
        Zine = AddMarket("Zine")
        Story = AddWork("Story")
        AddSub(Story, Mag, #1/2/2021#, #2/3/2021#, True, 10)
        AddSub(Story, Zine, #3/4/2021#)
    End Sub

    <Fact>
    Public Sub MarketSavedFromTheMarketWindowIsInTheProjectAndTheFile()
        Using Driver As New DialogDriver
            Driver.Answer(Function(f) TypeOf f Is frmMarket,
                          Sub(f)
                              CType(f, frmMarket).txtTitle.Text = "New Market"
                              CType(f, frmMarket).txtEditor.Text = "Ed <Smith>"
                              ClickButton(f, "Save")
                              ClickButton(f, "Exit")
                          End Sub)
            ' AddMarket shows the market window modally, so it returns only after the queued step
            ' has clicked Exit.
            Dim Window As New frmMarket
            Window.AddMarket()
            Assert.Equal(0, Driver.Pending)
        End Using

        Dim ID As Integer = cProject.MarketIDByTitle("New Market")
        ' Saving the market stamps it with today's date.
        Assert.Equal(Today, cProject.MarketByID(ID).LastUpdated)
        Assert.Equal(3, cProject.MarketCount)
        ' Reloading from the file shows that Save wrote the market, including an editor holding
        ' angle brackets.
        cProject = New clsProject
        cProject.LoadProj(Filename)
        Assert.Equal("Ed <Smith>", cProject.MarketByID(ID).Editor)
    End Sub

    <Fact>
    Public Sub DeletingAMarketTakesItsSubmissions()
        Using Driver As New DialogDriver
            Driver.Answer(AddressOf IsPicker, Sub(f) PickTag(f, Mag.IDCode))
            ' "Yes" confirms the delete.
            Driver.AnswerMessageBox("Yes")
            Main.mnuDeleteMarket.PerformClick()
            Assert.Equal(0, Driver.Pending)
        End Using

        Assert.False(cProject.Markets.MarketIDUsed(Mag.IDCode))
        Assert.Equal(1, cProject.SubCount)
        ' Only Zine's submission is left.
        Assert.Equal(Zine.IDCode, cProject.SubByIndex(1).MarketID)
    End Sub

    <Fact>
    Public Sub ClosingThePickListChoosesNothing()
        Using Driver As New DialogDriver
            ' Close is pressed with nothing picked, so neither market nor submission count
            ' changes.
            Driver.Answer(AddressOf IsPicker, Sub(f) ClickButton(f, "Close"))
            Main.mnuDeleteMarket.PerformClick()
            Assert.Equal(0, Driver.Pending)
        End Using

        Assert.Equal(2, cProject.MarketCount)
        Assert.Equal(2, cProject.SubCount)
    End Sub

    <Fact>
    Public Sub SubmissionListShowsEachWithItsWorkAndMarket()
        Dim Lines As New List(Of String)
        Using Driver As New DialogDriver
            Driver.Answer(AddressOf IsPicker,
                          Sub(f)
                              ' The item texts are copied before Close, while the list is still
                              ' filled.
                              For Each Item As ListViewItem In CType(f, frmPickItem).ListView1.Items
                                  Lines.Add(Item.Text)
                              Next
                              ClickButton(f, "Close")
                          End Sub)
            Dim Picker As New frmPickItem
            Picker.ListSubs("All submissions")
        End Using

        ' Sorting makes the check independent of list order. "Story to Mag" sorts before "Story to
        ' Zine".
        Lines.Sort()
        Assert.Equal(2, Lines.Count)
        Assert.Equal("Story to Mag on " & cDateSubs.ShortFormatDate(#1/2/2021#) & " (Returned " & cDateSubs.ShortFormatDate(#2/3/2021#) & " - Sale)", Lines(0))
        Assert.Equal("Story to Zine on " & cDateSubs.ShortFormatDate(#3/4/2021#) & " (Still out)", Lines(1))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseMainWindow(Main)
    End Sub
End Class
