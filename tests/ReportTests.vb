''' <summary>
''' Print List and Export List of the main window, as filtered on screen.
''' </summary>
Public Class ReportTests
    Implements IDisposable

    Private Main As frmMain
    Private Folder As String = NewTempFolder()

    Public Sub New()
        Main = OpenMainWindow()
        ' NewProject sets cProject, and the constructor's AddMarket, AddWork and AddSub calls rely
        ' on it.
        NewProject(Folder)
        ' Only the sold submission's work should appear under filter index 1, the filter the
        ' printed page calls "SOLD works only".
        RecordOpener(Folder)
        Dim Mag As clsMarket = AddMarket("Mag, Inc")
        ' The quotes in the title and the comma in the market name exercise CSV quoting.
        Dim Sold As clsWork = AddWork("Sold ""One""")
        Sold.Words = "1200"
        AddSub(Sold, Mag, #1/1/2021#, #2/1/2021#, True, 12.5)
        AddSub(AddWork("Still Out"), Mag, #1/1/2021#)
        Main.cmbFilter.SelectedIndex = 1
    End Sub

    <Fact>
    Public Sub ExportWritesTheHeadersAndTheShownRows()
        Dim Csv As String = Path.Combine(Folder, "export.csv")
        Using Driver As New DialogDriver
            Driver.AnswerFileDialog(Csv, "Save")
            Main.ExportListToolStripMenuItem.PerformClick()
            Assert.Equal(0, Driver.Pending)
        End Using

        Dim Lines() As String = File.ReadAllLines(Csv)
        Assert.Equal(2, Lines.Length)
        Assert.Equal("Title,Date,Details,Sold,Published,Income,Words,Genre/Category", Lines(0))
        ' Embedded quotes are doubled and fields with commas are quoted. The date is written in
        ' ISO form, the income with two decimals, and Genre/Category is left empty. Jan 1 to Feb 1
        ' is 31 days out.
        Assert.Equal("""Sold """"One"""""",2021-02-01,""$ Sold to Mag, Inc on " & cDateSubs.ShortFormatDate(#2/1/2021#) & " (Out 31 days)"",Y,N,12.50,1200,", Lines(1))
    End Sub

    <Fact>
    Public Sub PrintedReportHoldsTheFilteredRows()
        ' The report object is built only to learn the path of the report file.
        Dim Report As New Spacejock.clsReport(cLog, cSettings, "Sonar subs list")
        ' The old report is deleted first, so reading it afterwards proves that this click wrote
        ' it.
        File.Delete(Report.ReportFile)
        Main.PrintListToolStripMenuItem.PerformClick()

        Dim Page As String = File.ReadAllText(Report.ReportFile)
        Assert.Contains("SOLD works only", Page)
        Assert.Contains("<td>Sold &quot;One&quot;</td>", Page)
        Assert.DoesNotContain("Still Out", Page)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseMainWindow(Main)
    End Sub
End Class
