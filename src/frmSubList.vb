' Lists a project's submissions for one work or one market, picked from a combo box. ShowSubs sets
' the mode, fills the combo and the grid, then shows the form modally. Changing the combo rebuilds
' the grid through FillSubGrid, which calls EnterRow once for each matching submission. Edit,
' delete and double-click act on the submission ID stored in the focused row's Tag, then rebuild
' the grid. SuppressChange keeps the combo's change handler quiet while FillCombo repopulates it.
Option Strict Off
Option Explicit On

Imports SJVars.clsShared
Imports Spacejock

Friend Class frmSubList
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' True means the combo lists works and the grid shows each work's submissions by market; False
    ''' means the reverse.
    ''' </summary>
    Private ByWork As Boolean
    ''' <summary>
    ''' Set only inside FillCombo, so that clearing and re-adding combo items does not rebuild the
    ''' grid part-way through.
    ''' </summary>
    Private SuppressChange As Boolean
    ''' <summary>
    ''' Attached to ListView1 in Load; it keeps the current sort column and direction between column
    ''' clicks.
    ''' </summary>
    Private lvwColumnSorter As New clsListViewSort

    ''' <summary>
    ''' On any error the handler logs it and resumes at the next line, so the dialog still opens
    ''' even if filling the combo or grid fails.
    ''' </summary>
    Sub ShowSubs(ByVal ByWorkTrueOrMarketFalse As Boolean)
        On Error GoTo Err_ShowSubs

        ByWork = ByWorkTrueOrMarketFalse

        FillCombo()
        If (cmbTitle.Items.Count > 0) Then
            FillSubGrid()
        End If

        Me.ShowDialog()

        Exit Sub

Err_ShowSubs:
        cLog.AddAction(Err, Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub cmbTitle_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbTitle.SelectedIndexChanged
        On Error GoTo Err_cmbTitle_SelectedIndexChanged

        If SuppressChange = True Then Exit Sub

        If cmbTitle.Items.Count > 0 Then
            FillSubGrid()
        End If
        Exit Sub

Err_cmbTitle_SelectedIndexChanged:
        cLog.AddAction(Err, Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
        On Error GoTo Err_cmdDelete_Click

        Dim SubID As String
        Dim Response As Short

        If ListView1.FocusedItem Is Nothing Then Exit Sub

        ' EnterRow stores the ID as text; with Option Strict Off, the comparison below converts it
        ' to a number.
        SubID = ListView1.FocusedItem.Tag

        If SubID <= 0 Then Exit Sub

        Response = MsgBox("Are you sure you wish to delete this submission?", MsgBoxStyle.OkCancel)
        If Response = MsgBoxResult.Ok Then
            cProject.DeleteSubByID(SubID)
            FillSubGrid()
        End If
        Exit Sub

Err_cmdDelete_Click:
        cLog.AddAction(Err, Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub cmdEdit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEdit.Click
        On Error GoTo Err_cmdEdit_Click

        Dim SubID As String
        Dim Index As Short

        If ListView1.FocusedItem Is Nothing Then Exit Sub

        SubID = ListView1.FocusedItem.Tag
        ' The index is taken before FillSubGrid clears and re-adds every row, so that the same
        ' position can be selected again afterwards.
        Index = ListView1.FocusedItem.Index

        If SubID = 0 Then Exit Sub

        Dim frmSubEdit As New frmSubEntry
        ' The entry form is given only the ID, and the grid is rebuilt afterwards so any edit
        ' shows up.
        frmSubEdit.EditSub(SubID)
        frmSubEdit.Close()

        FillSubGrid()
        ListView1.Items(Index).Selected = True

        Exit Sub

Err_cmdEdit_Click:
        cLog.AddAction(Err, Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
        Me.Close()
        cDelay.DoEvents()
    End Sub

    Private Sub frmSubList_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

    End Sub

    Private Sub frmSubList_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Stored under the same "SubList" key that Load reads back, so size and position survive
        ' between openings.
        cSettings.StoreWindowSettings("SubList", Me)
    End Sub

    Private Sub frmSubList_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Icon = frmMain.Icon
        cSettings.ReadWindowSettings("SubList", Me, True)
        ListView1.ListViewItemSorter = lvwColumnSorter

    End Sub

    Private Sub ListView1_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        ' Clicking the same column again flips the direction; clicking a new column starts it
        ' ascending. For example, clicking column 2 twice sorts ascending and then descending.
        If e.Column = lvwColumnSorter.SortColumn Then
            ' Reverse the current sort direction for this column.
            If (lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending) Then
                lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Descending
            Else
                lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            lvwColumnSorter.SortColumn = e.Column
            lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending
        End If

        ListView1.Sort()
    End Sub

    ''' <summary>
    ''' Combo items follow the order of cProject.Works or cProject.Markets, which FillSubGrid
    ''' depends on when it maps the selected index to a one-based lookup. Errors here resume without
    ''' being logged.
    ''' </summary>
    Private Sub FillCombo()
        On Error GoTo Err_FillCombo

        SuppressChange = True
        cmbTitle.Items.Clear()
        If ByWork Then
            For Each work As clsWork In cProject.Works
                cmbTitle.Items.Add(Trim(work.Title) & " [" & Trim(work.Words) & " words]")
            Next
            ' A placeholder keeps the combo from being empty, so ShowSubs and the change handler
            ' still go on to FillSubGrid.
            If cmbTitle.Items.Count = 0 Then cmbTitle.Items.Add("No Works")
        Else
            For Each market As clsMarket In cProject.Markets
                cmbTitle.Items.Add(Trim(market.Title))
            Next
            If cmbTitle.Items.Count = 0 Then cmbTitle.Items.Add("No Markets")
        End If
        SuppressChange = False
        ' SuppressChange is already cleared at this point, so setting the index here raises
        ' SelectedIndexChanged and fills the grid.
        If cmbTitle.Items.Count > 0 Then cmbTitle.SelectedIndex = 0
        Exit Sub

Err_FillCombo:
        Resume Next
    End Sub

    Private Sub ListView1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListView1.DoubleClick
        On Error GoTo Err_DoubleClick

        If ListView1.FocusedItem Is Nothing Then Exit Sub

        ' Unlike the Edit button, the Tag is converted explicitly with CInt here.
        Dim SubID As Integer = CInt(ListView1.FocusedItem.Tag)

        If SubID = 0 Then Exit Sub

        Dim Index As Short = ListView1.FocusedItem.Index

        Dim frmSubEdit As New frmSubEntry
        frmSubEdit.EditSub(SubID)
        FillSubGrid()

        ListView1.Items(Index).Selected = True

        Exit Sub

Err_DoubleClick:
        cLog.AddAction(Err, Reflection.MethodInfo.GetCurrentMethod)
        Resume Next

    End Sub

    Private Sub FillSubGrid()
        On Error GoTo Err_FillSubGrid

        Dim subcount As Short
        Dim Daysout As Integer
        Dim row As System.Windows.Forms.ListViewItem
        Dim column As Short
        Dim FocusID As Integer
        Dim cmarket As clsMarket
        Dim csub As clsSub
        Dim cwork As clsWork

        ListView1.Items.Clear()
        ' Column 1 shows the other side of the pairing: markets when viewing by work, and works
        ' when viewing by market.
        ListView1.Columns(1).Text = If(ByWork, "Market", "Work")

        subcount = 0
        If ByWork Then
            ' Combo positions are zero-based and the lookup is one-based. For example, the first
            ' item, at index 0, fetches WorkByIndex(1).
            FocusID = cProject.WorkByIndex(cmbTitle.SelectedIndex + 1).IDCode
        Else
            FocusID = cProject.MarketByIndex(cmbTitle.SelectedIndex + 1).IDCode
        End If

        If FocusID <> 0 Then
            For Each csub In cProject.Subs
                ' And binds tighter than Or, so this reads as (ByWork And the work matches) Or
                ' (Not ByWork And the market matches).
                If ByWork And csub.WorkID = FocusID Or Not ByWork And csub.MarketID = FocusID Then
                    cmarket = cProject.MarketByID(csub.MarketID)
                    cwork = cProject.WorkByID(csub.WorkID)

                    subcount = subcount + 1

                    Daysout = NumDaysOut(csub.DateSent, csub.Dateback)

                    If ByWork Then
                        EnterRow(subcount, csub.DateSent, Trim(cmarket.Title), csub.Dateback, csub.Sale, csub.IDCode, Daysout)
                    Else
                        EnterRow(subcount, csub.DateSent, Trim(cwork.Title), csub.Dateback, csub.Sale, csub.IDCode, Daysout)
                    End If

                    cmarket = Nothing
                    cwork = Nothing

                End If
            Next
        End If

        ' When nothing matched, a blank row with no Tag carries the message in column 2, and Edit
        ' and Delete are disabled so that row cannot be acted on.
        If subcount = 0 Then
            row = ListView1.Items.Add("")
            For column = 0 To 3
                row.SubItems.Add("")
            Next
            row.SubItems(2).Text = "No Submissions"
            cmdEdit.Enabled = False
            cmdDelete.Enabled = False
        Else
            cmdEdit.Enabled = True
            cmdDelete.Enabled = True
        End If

        If ListView1.Items.Count > 0 Then ListView1.Items(0).Selected = True

        ' This shows the project-wide count from cProject, not the number of rows listed here.
        lblStatus.Text = "Total subs: " & cProject.SubCount

        Exit Sub

Err_FillSubGrid:
        cLog.AddAction(Err, Reflection.MethodInfo.GetCurrentMethod)
        Resume Next

    End Sub

    Private Sub EnterRow(ByVal GridRow As Object, ByRef Sentdate As Date, ByRef Market As String, ByRef Dateback As Date, ByRef Sale As Boolean, ByRef IDCode As Integer, ByRef Daysout As Integer)
        On Error GoTo Err_EnterRow

        Dim row As System.Windows.Forms.ListViewItem
        Dim column As Short

        ' The item text is the sent date. Seven empty subitems follow so that indexes 1 to 4 exist
        ' before they are written.
        row = ListView1.Items.Add(Format(Sentdate, "yyyy-MM-dd"))

        For column = 1 To 7
            row.SubItems.Add("")
        Next

        row.SubItems(1).Text = Market

        ' The OLE Automation zero date marks a missing reply; any Dateback at or before it,
        ' including an unset Date, shows "No Reply".
        If Dateback <= System.DateTime.FromOADate(0) Then
            row.SubItems(2).Text = "No Reply"
        Else
            row.SubItems(2).Text = Format(Dateback, "yyyy-MM-dd")
        End If

        If Sale Then
            row.SubItems(3).Text = "Yes"
            row.SubItems(3).ForeColor = System.Drawing.Color.DarkGreen
        Else
            row.SubItems(3).Text = "No"
            row.SubItems(3).ForeColor = System.Drawing.Color.DarkRed
        End If

        ' The "0" format gives a whole number. For example, 12 days appears as "12".
        row.SubItems(4).Text = Format(Daysout, "0")

        ' This text ID is what the Delete, Edit and double-click handlers read back from the
        ' focused row.
        row.Tag = CStr(IDCode)

        Exit Sub

Err_EnterRow:
        cLog.AddAction(Err, Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged

    End Sub
End Class
