' Dialog for adding, editing or deleting one work and listing that work's submissions, reading and
' writing through the shared cProject object. AddWork, EditWork and DeleteWork are the entry
' points. Each sets Editing and CurrentID, fills the controls with DataToForm, lays out the
' buttons with SetupForm and fills the list with LoadSubs before showing the form. Any text or
' trunk change calls MakeDirty, which reveals Save. Saving sends FormToData's clsWork to
' UpdateWork or AddWork and then calls cProject.Save. Most routines log an error and resume at the
' next statement, so a failing step is skipped rather than ending the routine.
Option Explicit On

Imports SJVars

Friend Class frmWork
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' True once any field has changed since the last load or save; cmdSave is visible exactly
    ''' while this is set.
    ''' </summary>
    Private Dirty As Boolean
    ''' <summary>
    ''' False while adding a new work and True for an existing one; it decides between UpdateWork
    ''' and AddWork and whether submissions can be added.
    ''' </summary>
    Private Editing As Boolean
    ''' <summary>
    ''' Id of the work being edited, or -1 while adding; FormToData copies it into the clsWork only
    ''' when it is above zero.
    ''' </summary>
    Private CurrentID As Integer

    Public Sub AddWork()

        On Error GoTo Err_Handler

        ' A new work has no id yet, so Add Submission stays hidden and FormToData leaves IDCode at
        ' the clsWork default.
        Editing = False
        CurrentID = -1

        SetupForm()
        Me.ShowDialog()

        Exit Sub
Err_Handler:
        clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next

    End Sub

    Public Sub DeleteWork(ByVal IDCode As Integer)
        On Error GoTo Err_Handler

        Dim s As Short

        ' The form is filled before being shown non-modally, so the user sees which work the
        ' confirmation refers to.
        DataToForm(IDCode)
        SetupForm()
        LoadSubs(IDCode)
        MakeClean()

        Me.Show()
        s = MsgBox("Are you sure you wish to delete this work?" & Chr(13) & "(All submissions for the work will go as well)", MsgBoxStyle.OkCancel)
        ' Hidden again whatever the answer, so the instance can be reused.
        Me.Hide()
        If s = MsgBoxResult.Ok Then
            ' Removes the work first and then every submission with its WorkID.
            DeleteIt(IDCode)

            MsgBox("Work deleted")
        End If


        Exit Sub
Err_Handler:
        clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next

    End Sub


    Public Sub EditWork(ByVal IDCode As Integer)

        On Error GoTo Err_Handler


        Editing = True
        CurrentID = IDCode

        ' DataToForm runs before SetupForm and MakeClean, because filling the fields can fire
        ' change events that would otherwise mark the form dirty.
        DataToForm(IDCode)
        SetupForm()
        LoadSubs(IDCode)
        MakeClean()


        Me.ShowDialog()


        Exit Sub
Err_Handler:
        clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next

    End Sub

    Private Sub chkTrunk_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTrunk.CheckStateChanged
        MakeDirty()
    End Sub

    Private Sub cmdAddSub_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddSub.Click
        On Error GoTo Err_Handler

        Dim f As frmSubEntry
        ' Submissions need a stored work id, which a work still being added does not have.
        If Editing Then
            f = New frmSubEntry
            f.AddSubWithWorkID(CurrentID)
            f.Close()
            f = Nothing
            ' Reloaded so the new submission and the totals show.
            LoadSubs(CurrentID)
        End If


        Exit Sub
Err_Handler:
        clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next

    End Sub

    ''' <summary>
    ''' Resets the change flag and hides Save; called after each load and after a successful save.
    ''' </summary>
    Private Sub MakeClean()

        cmdSave.Visible = False
        Dirty = False

    End Sub

    Private Sub cmdDelSub_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelSub.Click
        Dim s As Integer
        Dim l As ListViewItem

        ' With nothing selected there is nothing to confirm.
        If ListView1.SelectedItems.Count = 0 Then Exit Sub
        If MsgBox("Are you sure you want to delete the selected submission(s)?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

        For Each l In ListView1.SelectedItems
            ' Each list row's Tag holds a submission id; SubIDUsed skips ids that are no longer in
            ' the project.
            s = CInt(l.Tag)
            If cProject.SubIDUsed(s) Then
                cProject.DeleteSubByID(s)
            End If
        Next

        LoadSubs(CurrentID)

    End Sub

    Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
        On Error GoTo Err_Handler

        Dim x As Short

        ' An unchanged form closes without asking.
        If Dirty Then
            x = MsgBox("You will lose all changes if you exit", MsgBoxStyle.OkCancel)
            If x = MsgBoxResult.Cancel Then Exit Sub
        End If

        ' Closing a modal form ends ShowDialog without disposing it. The caller keeps the
        ' instance, and FormClosing stores the window settings.
        Me.Close()

        Exit Sub
Err_Handler:
        clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next

    End Sub

    Private Sub cmdSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSave.Click
        On Error GoTo Err_Handler

        Dim w As clsWork
        ' The title is the one required field; nothing is saved without it.
        If txtTitle.Text = "" Then
            MsgBox("You must enter a title!")
            Exit Sub
        End If
        w = FormToData()
        If Editing Then
            cProject.UpdateWork(w)
        Else
            cProject.AddWork(w)
            ' Later saves from this window update the work just added.
            Editing = True
            ' Uses whatever IDCode w holds once AddWork has run.
            CurrentID = w.IDCode
        End If
        ' The project is written out on every save, whether adding or updating.
        cProject.Save()
        MakeClean()

        Exit Sub
Err_Handler:
        ' A failed add or update stops here, so Save stays showing.
        clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)

    End Sub

    Private Sub frmWork_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        clsShared.cSettings.StoreWindowSettings("Work", Me)

    End Sub

    Private Sub frmWork_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Icon = frmMain.Icon
        clsShared.cSettings.ReadWindowSettings("Work", Me, True)

        ' Wires every TextBox, including those inside containers, to mark the form dirty.
        SetTextHandlers(Me)
    End Sub

    ''' <summary>
    ''' Recurses into each child's Controls, so TextBoxes nested on tab pages are reached too.
    ''' </summary>
    Private Sub SetTextHandlers(ByRef ParentControl As Control)
        Dim ctrl As Control

        For Each ctrl In ParentControl.Controls
            If TypeOf ctrl Is TextBox Then
                AddHandler ctrl.TextChanged, AddressOf All_TextChanged
            End If

            SetTextHandlers(ctrl)
        Next

    End Sub

    Private Sub All_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        MakeDirty()
    End Sub

    Private Sub Label7_Click()

    End Sub

    Private Sub ListView1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListView1.DoubleClick
        On Error GoTo Err_Handler

        Dim f As frmSubEntry
        Dim s As Integer

        ' Double-clicking empty space leaves FocusedItem unset.
        If ListView1.FocusedItem IsNot Nothing Then
            s = CInt(ListView1.FocusedItem.Tag)
            ' The "No submissions" placeholder has no Tag, so CInt gives 0 and no entry form
            ' opens.
            If s <> 0 Then
                f = New frmSubEntry
                f.ShowSub(s)
                f.Close()
                f = Nothing
            End If
        End If

        ' Reloaded whether or not a submission was opened, so edits made there show up.
        LoadSubs(CurrentID)

        Exit Sub
Err_Handler:
        clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next

    End Sub

    Private Sub SetupForm()
        On Error GoTo Err_Handler

        MakeClean()
        ' Add Submission appears only for a work that already exists.
        If Editing Then
            cmdAddSub.Visible = True
        Else
            cmdAddSub.Visible = False

        End If

        Exit Sub
Err_Handler:
        clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next

    End Sub

    Private Sub DataToForm(ByVal IDCode As Integer)

        On Error GoTo Err_Handler

        Dim w As clsWork

        ' WorkByID supplies the stored work whose fields are copied into the controls.
        w = cProject.WorkByID(IDCode)
        txtComments.Text = w.Comments
        txtDescription.Text = w.Description
        txtGenre.Text = w.Genre
        txtTitle.Text = w.Title
        txtWords.Text = w.Words
        txtFilename.Text = w.Filename
        DisplayImage(cProject, w.ImageFile)

        ' Maps the Trunked flag onto the two states of the checkbox.
        If w.Trunked Then
            chkTrunk.CheckState = CheckState.Checked
        Else
            chkTrunk.CheckState = CheckState.Unchecked
        End If

        ' Setting the fields above may fire change handlers, so the form is marked clean
        ' afterwards.
        MakeClean()

        Exit Sub
Err_Handler:
        clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next

    End Sub


    Private Function FormToData() As clsWork
        On Error GoTo Err_Handler

        Dim w As New clsWork
        If CurrentID > 0 Then
            w.IDCode = CurrentID
        End If
        w.Comments = txtComments.Text
        w.Description = txtDescription.Text
        w.Genre = txtGenre.Text
        w.Title = txtTitle.Text
        w.Words = txtWords.Text
        w.Filename = txtFilename.Text
        ' The thumbnail's Tag holds the image path set by DisplayImage, or Nothing when no image
        ' is shown.
        w.ImageFile = CStr(picThumbnail.Tag)
        If chkTrunk.CheckState = CheckState.Checked Then w.Trunked = True Else w.Trunked = False

        FormToData = w

        Exit Function
Err_Handler:
        clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next

    End Function

    Private Sub MakeDirty()

        ' Only the first change does any work; later changes find the flag already set.
        If Not Dirty Then
            Dirty = True
            cmdSave.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the list from every submission in cProject.Subs whose WorkID matches, counting
    ''' sales and sends and totalling payments for the labels below.
    ''' </summary>
    Private Sub LoadSubs(ByVal WorkID As Integer)
        On Error GoTo Err_Handler

        Dim i As System.Windows.Forms.ListViewItem
        Dim s As clsSub
        Dim Sold As Short
        Dim Subbed As Short
        Dim Earnings As Decimal
        Dim p As clsMarket
        Dim SaleString As String

        ListView1.BeginUpdate()
        ListView1.Items.Clear()

        ' The columns split the list width 25/75, so a 400-pixel client area gives 100 and 300.
        ListView1.Columns.Item(0).Width = CType(ListView1.ClientSize.Width * 0.25, Integer)
        ListView1.Columns.Item(1).Width = CType(ListView1.ClientSize.Width * 0.75, Integer)

        For Each s In cProject.Subs

            If s.WorkID = WorkID Then
                p = cProject.MarketByID(s.MarketID)
                If s.Sale Then
                    Sold += 1
                    SaleString = " (" & Format(s.Payment, "0.00") & ")"
                Else
                    SaleString = ""
                End If

                ' A date above the OLE automation zero date counts as set; only submissions with a
                ' send date count as subbed.
                If s.DateSent > Date.FromOADate(0) Then Subbed += 1
                ' A sale shows in green with its return date, a dated return in red, and anything
                ' else as still out with its send date.
                If s.Sale Then
                    i = ListView1.Items.Add(Format(s.Dateback, "yyyy-MM-dd"))
                    i.SubItems.Add("$ Sold  to " & p.Title & SaleString)
                    i.Tag = s.IDCode
                    i.UseItemStyleForSubItems = True
                    i.ForeColor = System.Drawing.Color.DarkGreen
                ElseIf s.Dateback > Date.FromOADate(0) Then
                        i = ListView1.Items.Add(Format(s.Dateback, "yyyy-MM-dd"))
                        i.SubItems.Add("< Returned by " & p.Title)
                        i.Tag = s.IDCode
                        i.UseItemStyleForSubItems = True
                        i.ForeColor = System.Drawing.Color.DarkRed
                Else
                    i = ListView1.Items.Add(Format(s.DateSent, "yyyy-MM-dd"))
                    i.SubItems.Add("> Sent to " & p.Title)
                    i.Tag = s.IDCode
                End If

                ' All payments are added whatever the outcome, so Income is the sum over every
                ' matching submission.
                Earnings += s.Payment

            End If

        Next

        ' With no matches a placeholder row is added and the delete button disabled, since there
        ' is nothing to delete.
        If ListView1.Items.Count = 0 Then
            i = ListView1.Items.Add("No submissions")

            lblEarnings.Text = "Income: N/A"
            lblSoldTimes.Text = "Sold: N/A times"
            lblSubbed.Text = "Subbed: N/A times"
            cmdDelSub.Enabled = False
        Else
            ' Wording follows the counts: 1 gives "once" and 3 gives "3 times", while zero
            ' earnings shows "Nil".
            lblEarnings.Text = "Income: " & IIf(Earnings = 0, "Nil", Format(Earnings, "0.00"))
            lblSoldTimes.Text = "Sold: " & IIf(Sold = 1, "once", Sold & " times")
            lblSubbed.Text = "Subbed: " & IIf(Subbed = 1, "once", Subbed & " times")
            cmdDelSub.Enabled = True
        End If


        ListView1.EndUpdate()


        Exit Sub
Err_Handler:
        ' Errors here are not logged; the build simply carries on with the next statement.
        Resume Next

    End Sub

    Private Sub DeleteIt(ByVal WorkIDCode As Integer)
        On Error GoTo Err_Handler

        cProject.DeleteWorkByID(WorkIDCode)
        cProject.DeleteSubsBelongingToWork(WorkIDCode)

        Exit Sub
Err_Handler:
        clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next

    End Sub

    Private Sub cmdOpenFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenFile.Click

        ' The stored filename is opened only when it exists on disk.
        If clsShared.cFile.FileExists(txtFilename.Text) Then
            clsShared.cFile.RunFile(txtFilename.Text)
        Else
            MsgBox("File not found")
        End If

    End Sub


    Private Sub cmdChoosePic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChoosePic.Click

        Try
            Dim NewFilename As String

            ' An empty result means the picker was cancelled, and the current picture stays.
            NewFilename = SelectAndCopyImage(cProject)
            If NewFilename <> "" Then
                DisplayImage(cProject, NewFilename)
            End If

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)

        End Try

    End Sub

    ''' <summary>
    ''' Lets the user pick an image, copies it into the project's image folder and returns the bare
    ''' file name, or "" if nothing was chosen.
    ''' </summary>
    Public Function SelectAndCopyImage(ByRef cProject As clsProject) As String
        Dim s As String
        Dim d As String
        Dim f As String

        SelectAndCopyImage = ""

        ' The picker starts in the last folder used and falls back to My Documents if that folder
        ' is gone.
        f = clsShared.cSettings.sGet("SourceImageFolder", My.Computer.FileSystem.SpecialDirectories.MyDocuments)
        If Not clsShared.cFile.FolderExists(f) Then f = My.Computer.FileSystem.SpecialDirectories.MyDocuments

        s = clsShared.cFileSel.GetFile(f, ImageExtensions)
        If s = "" Then Exit Function

        'OK, source image selected. now copy it to the right location
        d = System.IO.Path.Combine(cProject.ImageFolder, clsShared.cFile.FileOnly(s))
        ' A new or converted project has no image folder until it is opened again.
        clsShared.cFile.MkMissingDir(cProject.ImageFolder)
        clsShared.cFile.CopyFile(s, d)
        SelectAndCopyImage = clsShared.cFile.FileOnly(d)

        ' The source folder is remembered for the next pick.
        clsShared.cSettings.sSet("SourceImageFolder", clsShared.cFile.PathOnly(s))

        MakeDirty()

    End Function

    ''' <summary>
    ''' Loads ImageFile from the project's image folder and sizes the thumbnail to fit the tab page,
    ''' keeping the image's aspect ratio.
    ''' </summary>
    Public Sub DisplayImage(ByRef cProject As clsProject, ByVal ImageFile As String)

        On Error GoTo Err_Handler

        Dim Img As Image
        Dim Ratio As Single

        ' The old image is cleared first, so a missing or empty file leaves the box blank and
        ' saves no image.
        picThumbnail.Image = Nothing
        picThumbnail.Tag = Nothing
        If clsShared.cFile.FileOnly(ImageFile) = "" Then Exit Sub

        ImageFile = System.IO.Path.Combine(cProject.ImageFolder, ImageFile)
        If Not clsShared.cFile.FileExists(ImageFile) Then Exit Sub

        Img = System.Drawing.Bitmap.FromFile(ImageFile)
        ' Ratio is height over width; a 400x300 image gives 0.75.
        Ratio = CSng(Img.Height / Img.Width)

        picThumbnail.Top = 8
        picThumbnail.Left = 5
        ' The width fills the tab less 10 pixels, and the height follows from the ratio: a
        ' 210-wide tab gives 200 by 150.
        picThumbnail.Width = (TabPage4.Width - 10)
        picThumbnail.Height = CInt(picThumbnail.Width * Ratio)
        ' If that is too tall, the height is capped and the width recomputed: a 100-high tab gives
        ' 84 high by 84/0.75 = 112 wide.
        If picThumbnail.Height > (TabPage4.Height - 16) Then
            picThumbnail.Height = TabPage4.Height - 16
            picThumbnail.Width = CInt(picThumbnail.Height / Ratio)
        End If

        picThumbnail.Image = Img
        ' The combined path is kept in Tag, where FormToData reads it back.
        picThumbnail.Tag = ImageFile

        Exit Sub
Err_Handler:
        clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next

    End Sub


End Class
