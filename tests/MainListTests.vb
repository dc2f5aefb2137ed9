''' <summary>
''' The main window's list, filled by frmMain's own FillList through its filter combo.
''' </summary>
Public Class MainListTests
    Implements IDisposable

    Private Main As frmMain
    Private Folder As String = NewTempFolder()

    Public Sub New()
        ' xUnit runs this constructor before each Fact and Dispose after it, so every test starts
        ' with a fresh window and a new project. Work G has an old sale and a later submission
        ' still out, so it belongs to both the sold and the out filters.
        Main = OpenMainWindow()
        NewProject(Folder)
        Dim Mag As clsMarket = AddMarket("Mag")
        AddSub(AddWork("A sold"), Mag, #1/1/2021#, #2/1/2021#, True, 20)
        AddSub(AddWork("B out"), Mag, #1/1/2021#)
        AddSub(AddWork("C returned"), Mag, #1/1/2021#, #2/1/2021#)
        AddWork("D never sent")
        AddSub(AddWork("E trunked", True), Mag, #1/1/2021#, #2/1/2021#)
        AddWork("F trunked unsent", True)
        Dim G As clsWork = AddWork("G sold then out")
        AddSub(G, Mag, #1/1/2020#, #2/1/2020#, True, 5)
        AddSub(G, Mag, #1/1/2022#)
    End Sub

    Private Function Shown(ByVal Filter As Integer) As String
        ' Clearing the index first makes the next assignment change it even when Filter is already
        ' selected. This makes the list refill, which ColumnClicksSortAndReverse relies on after
        ' adding a work.
        Main.cmbFilter.SelectedIndex = -1
        Main.cmbFilter.SelectedIndex = Filter
        Dim Titles As New List(Of String)
        For Each Item As ListViewItem In Main.ListView1.Items
            Titles.Add(Item.Text)
        Next
        ' The titles are sorted so that each filter is compared by content, not by list order.
        Titles.Sort()
        Return String.Join("|", Titles)
    End Function

    <Fact>
    Public Sub EachFilterShowsItsWorks()
        Assert.Equal("A sold|B out|C returned|D never sent|E trunked|F trunked unsent|G sold then out", Shown(0))
        Assert.Equal("A sold|G sold then out", Shown(1))
        ' Returned and never-sent works appear here, but trunked works do not, and neither does
        ' any work that was ever sold or is out.
        Assert.Equal("C returned|D never sent", Shown(2))
        Assert.Equal("B out|G sold then out", Shown(3))
        Assert.Equal("E trunked|F trunked unsent", Shown(4))
    End Sub

    Private Sub ClickColumn(ByVal Column As Integer)
        ' OnColumnClick is protected, so reflection raises ColumnClick as a user's click would.
        GetType(ListView).GetMethod("OnColumnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Main.ListView1, New Object() {New ColumnClickEventArgs(Column)})
    End Sub

    ''' <summary>
    ''' The cells are read in displayed order, unlike Shown, so the assertions can check sorting.
    ''' </summary>
    Private Function Column(ByVal Index As Integer) As String
        Dim Cells As New List(Of String)
        For Each Item As ListViewItem In Main.ListView1.Items
            Cells.Add(Item.SubItems(Index).Text)
        Next
        Return String.Join("|", Cells)
    End Function

    <Fact>
    Public Sub ColumnClicksSortAndReverse()
        Shown(1)
        Dim Big As clsWork = AddWork("H big sale")
        AddSub(Big, cProject.MarketByIndex(1), #1/1/2023#, #2/1/2023#, True, 100)
        Shown(1)
        ClickColumn(5)
        ' The payments sort as numbers: as text, "100.00" would come before "20.00".
        Assert.Equal("5.00|20.00|100.00", Column(5))
        ClickColumn(5)
        Assert.Equal("100.00|20.00|5.00", Column(5))
        ClickColumn(0)
        Assert.Equal("A sold|G sold then out|H big sale", Column(0))
        ' A refill keeps the order, the work listed last included.
        ClickColumn(1)
        ' The second click on column 1 makes it descending. The two blanks are the never-sent
        ' works D and F, which come last.
        ClickColumn(1)
        Shown(0)
        Assert.Equal("2023-02-01|2022-01-01|2021-02-01|2021-02-01|2021-02-01|2021-01-01||", Column(1))
    End Sub

    <Fact>
    Public Sub DoubleClickOpensTheWork()
        Shown(4)
        Dim Opened As String = ""
        Using Driver As New DialogDriver
            Driver.Answer(Function(f) TypeOf f Is frmWork,
                          Sub(f)
                              Opened = CType(f, frmWork).txtTitle.Text
                              CType(f, frmWork).cmdExit.PerformClick()
                          End Sub)
            ' The opened work must be the focused row, Items(1), which the handler is reached
            ' through by the protected OnDoubleClick below.
            Main.ListView1.FocusedItem = Main.ListView1.Items(1)
            GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Main.ListView1, New Object() {EventArgs.Empty})
        End Using
        Assert.Equal(Main.ListView1.Items(1).Text, Opened)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The window is closed after every test, so no form outlives its Fact.
        CloseMainWindow(Main)
    End Sub
End Class
