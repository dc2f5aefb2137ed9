''' <summary>
''' Lets the user add, edit or view one submission record held in modGlobals.cProject, as a modal
''' form. Each public entry point sets the Editing and LimitedEditing flags and CurrentID, then
''' calls SetupForm to reset the controls and refill the work and market combos from the project. It
''' may then load a record with DataToForm before calling ShowDialog. Control change handlers call
''' MakeDirty, which reveals Save; saving checks the input, builds a clsSub with FormToData, adds or
''' updates it, writes the project and hides Save again through MakeClean. The combos hold titles
''' rather than IDs, so records are matched to rows by title text both when loading and when saving.
''' </summary>
Friend Class frmSubEntry
    Inherits System.Windows.Forms.Form

    'Used to determine when the form is dirty (has unsaved changes)
    Private Dirty As Boolean

    ' Used to indicate that we are editing a submission as opposed to 
    ' adding it. If True when SaveSub is called then an update old sub style of
    ' save will be used. Otherwise an add sub / save to end of db will be used.
    ' Upshot is that we don't need to store the position of the record being edited,
    '  we just need its ID
    Private Editing As Boolean
    ''' <summary>
    ''' This is set by ShowSub and cleared by the other entry points. It locks the work and market
    ''' choices, and saving takes the update path.
    ''' </summary>
    Private LimitedEditing As Boolean

    ' Stores the ID of the currently edited item
    Private CurrentID As Integer

    ''' <summary>
    ''' Removes the record straight from the project without showing the form; an error is logged
    ''' and Resume Next continues to Exit Sub.
    ''' </summary>
    Public Sub DeleteSub(ByVal IDCode As Integer)
        On Error GoTo ErrHandler
        modGlobals.cProject.DeleteSubByID(IDCode)
        Exit Sub
ErrHandler:
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    Public Sub AddSub()
        On Error GoTo ErrHandler
        Editing = False
        LimitedEditing = False
        ' Minus one marks a new record; FormToData copies only a positive CurrentID into the
        ' clsSub it builds.
        CurrentID = -1
        ' SetupForm must run before ShowDialog because it fills the combos and applies
        ' LimitedEditing to the controls.
        SetupForm()
        Call ShowDialog()     ' show modally
        Exit Sub
ErrHandler:
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    Public Sub AddSubWithWorkID(ByVal WorkID As Integer)
        On Error GoTo ErrHandler
        Editing = False
        LimitedEditing = False
        SetupForm()
        CurrentID = -1
        Dim i As Integer
        ' The project's default indexer is used with the work ID to fetch the title that the combo
        ' rows are matched against.
        Dim Title As String = modGlobals.cProject(WorkID).Title()
        ' If no row matches, the combo keeps the first row that FillWorkCombo selected; with
        ' duplicate titles the first match wins.
        For i = 0 To cmbWorkTitle.Items.Count - 1
            If cmbWorkTitle.Items.Item(i).ToString = Title Then
                ' This runs after SetupForm's MakeClean, so if the matched row is not the first
                ' one, the change event marks the form dirty and it opens with Save showing.
                cmbWorkTitle.SelectedIndex = i
                Exit For
            End If
        Next i
        Call ShowDialog()     ' show modally
        Exit Sub
ErrHandler:
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub


    Public Sub EditSub(ByVal SubIDCode As Integer)
        On Error GoTo ErrHandler
        Editing = True
        LimitedEditing = False
        ' SetupForm comes first because DataToForm looks up titles in the combos that SetupForm
        ' fills.
        SetupForm()
        CurrentID = SubIDCode
        DataToForm(SubIDCode)
        ' Loading values into the controls raises their change events, which mark the form dirty;
        ' this puts it back to clean before display.
        MakeClean()
        Call ShowDialog()     ' show modally
        Exit Sub
ErrHandler:
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    Public Sub ShowSub(ByVal SubIDCode As Integer)
        On Error GoTo ErrHandler
        ' The flag is set before SetupForm so that the combos and add buttons come up disabled;
        ' cmdSave_Click treats this flag like Editing and takes the update path.
        LimitedEditing = True
        SetupForm()
        CurrentID = SubIDCode
        DataToForm(SubIDCode)
        MakeClean()
        Call ShowDialog()     ' show modally
        Exit Sub
ErrHandler:
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub cmbWorkTitle_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbWorkTitle.SelectedIndexChanged
        MakeDirty()
    End Sub

    Private Sub cmdAddMarket_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddMarket.Click
        On Error GoTo ErrHandler
        Dim frm As New frmMarket
        ' Once the market form returns, the combo is refilled so a newly added market appears; the
        ' refill moves the selection back to the first row.
        frm.AddMarket()
        frm.Close()
        frm = Nothing
        FillMarketCombo()
        Exit Sub
ErrHandler:
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub


    Private Sub cmdAddWork_Click()
        On Error GoTo ErrHandler
        Dim frm As New frmWork
        frm.AddWork()
        frm.Close()
        frm = Nothing
        FillWorkCombo()
        Exit Sub
ErrHandler:
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub cmdAddStory_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddStory.Click
        Dim frm As New frmWork
        frm.AddWork()
        frm.Close()
        frm = Nothing
        ' Refilling resets the selection to the first work, so any earlier choice of work is lost.
        FillWorkCombo()
    End Sub

    Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
        On Error GoTo ErrHandler
        ' The confirmation is asked only when there are unsaved changes; Cancel keeps the form
        ' open.
        If Dirty Then
            If MsgBox("You will lose all changes if you exit", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                Exit Sub
            End If
        End If

        ' Closing a modal form ends ShowDialog without disposing it, so the instance stays reusable.
        Me.Close()
        Exit Sub
ErrHandler:
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub cmdSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSave.Click
        'Check that we have at least 1 market and 1 work 
        On Error GoTo ErrHandler
        ' The count checks matter because the fill methods always select row 0. With no markets,
        ' the combo holds only the "No Markets" placeholder at index 0, so the selection check
        ' below would pass, and only this count stops the placeholder from being saved.
        If modGlobals.cProject.MarketCount = 0 Then
            MsgBox("Please add a market to the database before you attempt to add a submission")
            Exit Sub
        End If

        If modGlobals.cProject.WorkCount = 0 Then
            MsgBox("Please add an item to the database before you attempt to add a submission")
            Exit Sub
        End If

        ' NOT_FOUND is compared with SelectedIndex to detect a combo with no row chosen.
        If cmbMarkets.SelectedIndex = NOT_FOUND Then
            MsgBox("Please select the market from the drop-down list")
            Exit Sub
        End If

        If cmbWorkTitle.SelectedIndex = NOT_FOUND Then
            MsgBox("Please select the work from the drop-down list")
            Exit Sub
        End If

        'Check that the response date is not before the sub date
        If chkResponse.CheckState = CheckState.Checked Then
            'need to check the reponse date is not before the sub date
            If DateValue(Me.lblResponseDate.Text) < DateValue(Me.lblSubDate.Text) Then
                ' Only a strictly earlier response date is rejected, so a response on the same day
                ' as the submission passes.
                MsgBox("Response date must be later than submission date")
                Exit Sub
            End If
        End If

        Dim cSub As clsSub = FormToData()
        ' A record shown through ShowSub also updates, because either flag chooses the update
        ' path.
        If Editing Or LimitedEditing Then
            modGlobals.cProject.UpdateSub(cSub)
        Else
            modGlobals.cProject.AddSub(cSub)
            ' Later saves from this window update the submission just added.
            Editing = True
            ' CurrentID is read back from the clsSub after cProject.AddSub, so a second save in
            ' the same session goes through UpdateSub instead of adding a duplicate.
            CurrentID = cSub.IDCode
        End If
        ' The whole project is written after every successful add or update, not only when the
        ' form closes.
        modGlobals.cProject.Save()
        MakeClean()
        Exit Sub
ErrHandler:
        ' A failed add or update stops here, so Save stays showing.
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
    End Sub

    Private Sub MakeDirty()
        ' Save is shown only while there are unsaved changes, so saving is possible only after
        ' some control has changed.
        cmdSave.Visible = True
        Dirty = True
    End Sub

    Private Sub MakeClean()
        ' Called after loading and after saving, so the Save button and the exit prompt both
        ' follow the same flag.
        cmdSave.Visible = False
        Dirty = False
    End Sub

    Private Sub SetupForm()
        On Error GoTo ErrHandler
        ' Each showing starts with no response, sale or publication, and this syncs the response
        ' controls with chkResponse.
        chkResponse.CheckState = CheckState.Unchecked
        chkPublished.CheckState = CheckState.Unchecked
        chkSale.CheckState = CheckState.Unchecked
        CheckResponseChecked()
        ' Filling the combos sets their SelectedIndex, which fires MakeDirty; the MakeClean call
        ' below, made after every reset, is what lets the form open clean.
        FillWorkCombo()
        FillMarketCombo()
        txtComments.Text = ""
        txtPayment.Text = "0.00"
        MakeClean()
        'Set the submission date with the date  - date time format from regional settings as set by the opsys
        lblSubDate.Text = SJVars.clsShared.cDateSubs.ShortFormatDate(Now)
        lblResponseDate.Text = SJVars.clsShared.cDateSubs.ShortFormatDate(Now)

        ' Enabled is set in both branches because the same instance can be shown again in the
        ' other mode.
        If LimitedEditing Then
            cmbWorkTitle.Enabled = False
            cmbMarkets.Enabled = False
            cmdAddMarket.Enabled = False
            cmdAddStory.Enabled = False
        Else
            cmbWorkTitle.Enabled = True
            cmbMarkets.Enabled = True
            cmdAddMarket.Enabled = True
            cmdAddStory.Enabled = True
        End If
        Exit Sub
ErrHandler:
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    ''' <summary>
    ''' Titles are listed in the order the project's Works collection returns them.
    ''' </summary>
    Private Sub FillWorkCombo()
        On Error GoTo ErrHandler
        cmbWorkTitle.Items.Clear()
        Dim w As clsWork
        For Each w In modGlobals.cProject.Works
            cmbWorkTitle.Items.Add(w.Title())
        Next w

        If cmbWorkTitle.Items.Count = 0 Then
            ' The placeholder row keeps the combo non-empty, so selecting index 0 below always has
            ' a row to select.
            cmbWorkTitle.Items.Add("No Works")
        End If

        cmbWorkTitle.SelectedIndex = 0
        Exit Sub
ErrHandler:
        ' Errors here resume without being logged, unlike the other handlers in this form.
        Resume Next
    End Sub

    Private Sub FillMarketCombo()
        On Error GoTo ErrHandler
        cmbMarkets.Items.Clear()
        Dim aMarket As clsMarket
        For Each aMarket In modGlobals.cProject.Markets
            cmbMarkets.Items.Add(aMarket.Title())
        Next aMarket

        If cmbMarkets.Items.Count = 0 Then
            cmbMarkets.Items.Add("No Markets")
        End If
        cmbMarkets.SelectedIndex = 0
        Exit Sub
ErrHandler:
        Resume Next
    End Sub

    ' Given a submission object, displays the details on the form.
    ' Expects the combos to be set before the form is displayed
    Private Sub DataToForm(ByVal SubID As Integer)
        On Error GoTo ErrHandler
        Dim i As Short
        'Get the data from the object and fill the form
        Dim objSub As clsSub = modGlobals.cProject.SubByID(SubID)
        txtComments.Text = objSub.Comments
        Dim MarketTitle As String = modGlobals.cProject.MarketByID(objSub.MarketID).Title()
        Dim WorkTitle As String = modGlobals.cProject(objSub.WorkID).Title()

        'Set the market
        For i = 0 To cmbMarkets.Items.Count - 1
            If cmbMarkets.Items.Item(i).ToString = MarketTitle Then
                cmbMarkets.SelectedIndex = i
                Exit For
            End If
        Next i

        'Set the work
        For i = 0 To cmbWorkTitle.Items.Count - 1
            If cmbWorkTitle.Items.Item(i).ToString = WorkTitle Then
                cmbWorkTitle.SelectedIndex = i
                Exit For
            End If
        Next i

        'Set the submission date with the date  - date time format from regional settings as set by the opsys
        lblSubDate.Text = SJVars.clsShared.cDateSubs.ShortFormatDate(objSub.DateSent)


        ' The payment shows with two decimals, so 12.5 becomes "12.50".
        txtPayment.Text = Format(objSub.Payment, "0.00")
        ' Only a return date after OLE Automation date zero counts as a response. FormToData
        ' stores FromOADate(-1) when there is no response, which is earlier, so it reads back here
        ' as unchecked and the label keeps today's date from SetupForm.
        If objSub.Dateback > DateTime.FromOADate(0.0#) Then
            lblResponseDate.Text = SJVars.clsShared.cDateSubs.ShortFormatDate(objSub.Dateback)
            chkResponse.CheckState = CheckState.Checked
        Else
            chkResponse.CheckState = CheckState.Unchecked
        End If

        If objSub.Published Then
            Me.chkPublished.CheckState = CheckState.Checked
        Else
            Me.chkPublished.CheckState = CheckState.Unchecked
        End If

        If objSub.Sale Then
            Me.chkSale.CheckState = CheckState.Checked
        Else
            Me.chkSale.CheckState = CheckState.Unchecked
        End If
        MakeClean()
        Exit Sub
ErrHandler:
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    ' Takes a submission object and populates it from the form
    Private Function FormToData() As clsSub
        On Error GoTo ErrHandler
        Dim objThisSub As New clsSub

        ' A new record has CurrentID minus one, so its clsSub keeps whatever ID the class starts
        ' with until the project assigns one.
        If CurrentID > 0 Then
            objThisSub.IDCode = CurrentID
        End If
        objThisSub.Comments = ""

        If Me.chkResponse.CheckState = CheckState.Unchecked Then
            objThisSub.Dateback = DateTime.FromOADate(-1)
        Else
            objThisSub.Dateback = DateValue(lblResponseDate.Text)
        End If

        If chkPublished.CheckState = CheckState.Checked Then
            objThisSub.Published = True
        Else
            objThisSub.Published = False
        End If

        If chkSale.CheckState = CheckState.Checked Then
            objThisSub.Sale = True
        Else
            objThisSub.Sale = False
        End If

        ' Val reads the leading number only, so "12.50abc" gives 12.5 and "abc" gives 0, and it
        ' always expects a period as the decimal separator.
        objThisSub.Payment = Val(txtPayment.Text)

        ' The dates are parsed back from the label text, which ShortFormatDate wrote, so the
        ' labels are the only store for the chosen dates.
        objThisSub.DateSent = DateValue(lblSubDate.Text)

        ' The selected title is converted back to an ID, so two markets with the same title
        ' resolve to whichever one MarketIDByTitle returns.
        objThisSub.MarketID = modGlobals.cProject.MarketIDByTitle(cmbMarkets.Items.Item(cmbMarkets.SelectedIndex).ToString)

        objThisSub.WorkID = modGlobals.cProject.WorkIDByTitle(cmbWorkTitle.Items.Item(cmbWorkTitle.SelectedIndex).ToString)
        objThisSub.Comments = txtComments.Text
        FormToData = objThisSub
        Exit Function
ErrHandler:
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Function

    Private Sub frmSubEntry_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The window layout is saved under the "SubEntry" key, the same key that Load reads from.
        SJVars.clsShared.cSettings.StoreWindowSettings("SubEntry", Me)
    End Sub

    Private Sub frmSubEntry_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrHandler
        Me.Icon = My.Forms.frmMain.Icon
        SJVars.clsShared.cSettings.ReadWindowSettings("SubEntry", Me, True)
        ' This also attaches to txtComments and txtPayment, which have their own handlers, so each
        ' change calls MakeDirty twice; the second call leaves the same state.
        SetTextHandlers(Me)
        Exit Sub
ErrHandler:
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub SetTextHandlers(ByRef ParentControl As System.Windows.Forms.Control)
        ' The method recurses into every child control so that text boxes inside frames are
        ' reached too.
        For Each Ctl As System.Windows.Forms.Control In ParentControl.Controls
            If TypeOf Ctl Is System.Windows.Forms.TextBox Then
                AddHandler Ctl.TextChanged, AddressOf All_TextChanged
            End If
            SetTextHandlers(Ctl)
        Next
    End Sub

    Private Sub All_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        MakeDirty()
    End Sub

    Private Sub CheckResponseChecked()
        On Error GoTo ErrHandler

        ' The response date label, lblDt2 and Frame2 are visible only while a response is
        ' recorded.
        If chkResponse.CheckState = CheckState.Checked Then
            Me.lblResponseDate.Visible = True
            lblDt2.Visible = True
            Me.Frame2.Visible = True
        Else
            Me.lblResponseDate.Visible = False
            lblDt2.Visible = False
            Me.Frame2.Visible = False
        End If
        Exit Sub
ErrHandler:
        SJVars.clsShared.cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub lblResponseDate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblResponseDate.Click
        Dim dtResponse As DateTime
        On Error Resume Next
        ' The current label date is passed in as the starting value; On Error Resume Next lets a
        ' label that fails to parse continue without stopping the click.
        dtResponse = SJVars.clsShared.cGetDate.GetDate("Enter Submission Date", DateValue(lblResponseDate.Text))
        ' A result whose OLE Automation value rounds to zero is taken as no date chosen, so the
        ' label and the dirty flag are left alone.
        If CLng(dtResponse.ToOADate) <> 0 Then
            lblResponseDate.Text = SJVars.clsShared.cDateSubs.ShortFormatDate(dtResponse)
            MakeDirty()
        End If
    End Sub

    Private Sub lblSubDate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblSubDate.Click
        Dim dtSubmitted As Date
        On Error Resume Next
        dtSubmitted = SJVars.clsShared.cGetDate.GetDate("Enter Submission Date", DateValue(lblSubDate.Text))
        If CLng(dtSubmitted.ToOADate) <> 0 Then
            lblSubDate.Text = SJVars.clsShared.cDateSubs.ShortFormatDate(dtSubmitted)
            MakeDirty()
        End If
    End Sub

    Private Sub txtComments_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles txtComments.TextChanged
        MakeDirty()
    End Sub


    Private Sub txtPayment_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPayment.TextChanged
        MakeDirty()
    End Sub

    Private Sub chkResponse_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkResponse.CheckedChanged
        ' The response controls are shown or hidden before the form is marked dirty, so they match
        ' the check box at once.
        CheckResponseChecked()
        MakeDirty()
    End Sub

    Private Sub chkSale_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkSale.CheckedChanged
        MakeDirty()
    End Sub

    Private Sub chkPublished_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkPublished.CheckedChanged
        MakeDirty()
    End Sub

    Private Sub cmbMarkets_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbMarkets.SelectedIndexChanged
        MakeDirty()

    End Sub

    Private Sub FrameMain_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FrameMain.Enter

    End Sub
End Class
