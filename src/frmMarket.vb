Option Explicit On

Imports SJVars

''' <summary>
''' Modal window for adding or editing one market, in the pattern of frmWork.
''' </summary>
Friend Class frmMarket
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' True once any text box has changed since the last MakeClean; it shows the Save button and
    ''' makes Exit ask before discarding changes.
    ''' </summary>
    Private Dirty As Boolean
    ''' <summary>
    ''' Chooses between cProject.UpdateMarket and cProject.AddMarket when saving, and a successful
    ''' add turns it True.
    ''' </summary>
    Private Editing As Boolean
    ''' <summary>
    ''' Holds -1 while adding and the market's ID while editing; FormToData copies it into the
    ''' object that gets saved.
    ''' </summary>
    Private CurrentID As Integer

    ''' <summary>
    ''' Opens the window modally with empty boxes and returns only after it closes; after an error,
    ''' Resume Next goes on to the following statement, so the window still opens.
    ''' </summary>
    Public Sub AddMarket()
        On Error GoTo Err_Handler

        Editing = False
        CurrentID = -1

        MakeClean()
        Me.ShowDialog()

        Exit Sub
Err_Handler:
        clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    ''' <summary>
    ''' Fills the boxes from the stored market before the modal window opens, then marks the form
    ''' clean so the Save button starts hidden.
    ''' </summary>
    Public Sub EditMarket(ByVal IDCode As Integer)
        On Error GoTo Err_Handler

        Editing = True
        CurrentID = IDCode

        DataToForm(IDCode)
        MakeClean()
        Me.ShowDialog()

        Exit Sub
Err_Handler:
        clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    ''' <summary>
    ''' Called after loading data and after each successful save.
    ''' </summary>
    Private Sub MakeClean()
        cmdSave.Visible = False
        Dirty = False
    End Sub

    ''' <summary>
    ''' The Save button is visible exactly while Dirty is True.
    ''' </summary>
    Private Sub MakeDirty()
        If Not Dirty Then
            Dirty = True
            cmdSave.Visible = True
        End If
    End Sub

    Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
        If Dirty Then
            ' Cancel leaves the window open with the edits still in the boxes.
            If MsgBox("You will lose all changes if you exit", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then Exit Sub
        End If
        Me.Close()
    End Sub

    Private Sub cmdSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSave.Click
        On Error GoTo Err_Handler

        Dim m As clsMarket
        ' Only an exactly empty title is refused; a title made of spaces passes.
        If txtTitle.Text = "" Then
            MsgBox("You must enter a title!")
            Exit Sub
        End If
        ' Builds a new clsMarket from the boxes and stamps it with today's date, which has no time
        ' part.
        m = FormToData()
        m.LastUpdated = Today
        If Editing Then
            cProject.UpdateMarket(m)
        Else
            cProject.AddMarket(m)
            ' Later saves from this window update the market just added.
            Editing = True
            ' CurrentID takes whatever IDCode the object holds once cProject.AddMarket has
            ' returned.
            CurrentID = m.IDCode
        End If
        ' The whole project is written after every successful add or update, not only when the
        ' window closes.
        cProject.Save()
        MakeClean()

        Exit Sub
Err_Handler:
        ' A failed add or update stops here, so Save stays showing.
        clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
    End Sub

    Private Sub frmMarket_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Stored under "Market", the key frmMarket_Load reads back, so the window reopens where it
        ' was left.
        clsShared.cSettings.StoreWindowSettings("Market", Me)
    End Sub

    Private Sub frmMarket_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Icon = frmMain.Icon
        clsShared.cSettings.ReadWindowSettings("Market", Me, True)

        ' Handlers are joined after DataToForm has filled the boxes, so loading is not a change.
        For Each ctrl As Control In Me.Controls
            ' Me.Controls holds only the form's top-level controls, so a text box inside a panel
            ' or group box would not mark the form dirty.
            If TypeOf ctrl Is TextBox Then AddHandler ctrl.TextChanged, AddressOf All_TextChanged
        Next
    End Sub

    Private Sub All_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        MakeDirty()
    End Sub

    Private Sub DataToForm(ByVal IDCode As Integer)
        Dim m As clsMarket = cProject.MarketByID(IDCode)
        txtTitle.Text = m.Title
        txtEditor.Text = m.Editor
        txtEmail.Text = m.Email
        txtPhone.Text = m.Phone
        txtFax.Text = m.Fax
        txtURL.Text = m.URL
        txtAddress1.Text = m(1)
        txtAddress2.Text = m(2)
        txtAddress3.Text = m(3)
        txtAddress4.Text = m(4)
        txtComments.Text = m.Comments
        txtGuidelines.Text = m.Guidelines
    End Sub

    ''' <summary>
    ''' Starts from a new clsMarket instead of the stored one, so any market field not shown in a
    ''' box reaches UpdateMarket with clsMarket's default value.
    ''' </summary>
    Private Function FormToData() As clsMarket
        Dim m As New clsMarket
        ' When adding, CurrentID is -1, so IDCode keeps the clsMarket default.
        If CurrentID > 0 Then m.IDCode = CurrentID
        m.Title = txtTitle.Text
        m.Editor = txtEditor.Text
        m.Email = txtEmail.Text
        m.Phone = txtPhone.Text
        m.Fax = txtFax.Text
        m.URL = txtURL.Text
        m(1) = txtAddress1.Text
        m(2) = txtAddress2.Text
        m(3) = txtAddress3.Text
        m(4) = txtAddress4.Text
        m.Comments = txtComments.Text
        m.Guidelines = txtGuidelines.Text
        FormToData = m
    End Function

End Class
