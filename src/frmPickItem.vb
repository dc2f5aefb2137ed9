''' <summary>
''' A modal list of the works, markets or submissions. A double-click edits the item; Select
''' returns its ID in SelectedID, which stays 0 when the list is closed any other way.
''' </summary>
Friend Class frmPickItem

    ''' <summary>
    ''' Picks both the module that fills ListView1 and the editor that a double-click opens.
    ''' </summary>
    Private Enum eListOf
        Works = 0
        Markets = 1
        Subs = 2
    End Enum

    ''' <summary>
    ''' Set by ShowList before the list is filled and read again on each double-click, so the rows
    ''' and the editor stay of the same kind.
    ''' </summary>
    Private ListOf As eListOf
    ''' <summary>
    ''' Written only by ShowList and cmdSelect_Click.
    ''' </summary>
    Private mvarSelectedID As Integer

    Public ReadOnly Property SelectedID() As Integer
        Get
            SelectedID = mvarSelectedID
        End Get
    End Property

    Public Sub ListWork(ByVal Caption As String)
        ShowList(eListOf.Works, Caption)
    End Sub

    Public Sub ListMarkets(ByVal Caption As String)
        ShowList(eListOf.Markets, Caption)
    End Sub

    Public Sub ListSubs(ByVal Caption As String)
        ShowList(eListOf.Subs, Caption)
    End Sub

    ''' <summary>
    ''' SelectedID is reset to 0 before the dialog opens, so a pick from an earlier showing of the
    ''' same instance can't carry over; callers read it after this returns.
    ''' </summary>
    Private Sub ShowList(ByVal What As eListOf, ByVal Caption As String)
        On Error GoTo GetOut

        ListOf = What
        mvarSelectedID = 0
        Me.Text = Caption
        FillList()
        Me.ShowDialog()
        Exit Sub
GetOut:
        cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub FillList()
        Select Case ListOf
            Case eListOf.Works
                modFillWorksList.FillList(ListView1)
            Case eListOf.Markets
                modFillMarketList.FillList(ListView1)
            Case eListOf.Subs
                modFillSubsList.FillList(ListView1)
        End Select
    End Sub

    ''' <summary>
    ''' Each row's Tag holds the item's ID, which chooses the record the editor loads.
    ''' </summary>
    Private Sub ListView1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        On Error GoTo GetOut

        If ListView1.FocusedItem Is Nothing Then Exit Sub
        Dim ID As Integer = CInt(ListView1.FocusedItem.Tag)

        Select Case ListOf
            Case eListOf.Works
                Dim f As New frmWork
                f.EditWork(ID)
                f.Close()
            Case eListOf.Markets
                Dim f As New frmMarket
                f.EditMarket(ID)
                f.Close()
            Case eListOf.Subs
                Dim f As New frmSubEntry
                f.EditSub(ID)
                f.Close()
        End Select
        ' The edit may have changed a title, so the list is rebuilt.
        FillList()
        Exit Sub
GetOut:
        cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub cmdSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelect.Click
        ' With no row focused, Select just closes the window and SelectedID stays 0.
        If ListView1.FocusedItem IsNot Nothing Then
            mvarSelectedID = CInt(ListView1.FocusedItem.Tag)
        End If
        Me.Close()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub frmPickItem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = frmMain.Icon
    End Sub

End Class
