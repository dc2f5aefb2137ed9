''' <summary>
''' Shared set-up for the tests: a scratch folder, a sample project, and a driver that answers
''' the program's modal windows the way a user would.
''' </summary>
Module TestHelpers

    Public Function NewTempFolder() As String
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "sonar3test_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Folder)
        Return Folder
    End Function

    Public Function AddMarket(ByVal Title As String) As clsMarket
        Dim m As New clsMarket
        m.Title = Title
        cProject.AddMarket(m)
        Return m
    End Function

    Public Function AddWork(ByVal Title As String, Optional ByVal Trunked As Boolean = False) As clsWork
        Dim w As New clsWork
        w.Title = Title
        w.Trunked = Trunked
        cProject.AddWork(w)
        Return w
    End Function

    ''' <summary>
    ''' DateBack Nothing means no response yet, stored as frmSubEntry stores it.
    ''' </summary>
    Public Function AddSub(ByVal Work As clsWork, ByVal Market As clsMarket, ByVal Sent As Date, Optional ByVal Back As Date? = Nothing, Optional ByVal Sale As Boolean = False, Optional ByVal Payment As Double = 0) As clsSub
        Dim s As New clsSub
        s.WorkID = Work.IDCode
        s.MarketID = Market.IDCode
        s.DateSent = Sent
        s.Dateback = If(Back.HasValue, Back.Value, Date.FromOADate(-1))
        s.Sale = Sale
        s.Payment = Payment
        cProject.AddSub(s)
        Return s
    End Function

    ''' <summary>
    ''' The main window, started as the program starts it, without its update timer.
    ''' </summary>
    Public Function OpenMainWindow() As frmMain
        Dim Main As New frmMain
        Main.Show()
        Main.TimerUpdate.Enabled = False
        Return Main
    End Function

    Public Sub CloseMainWindow(ByVal Main As frmMain)
        Main.Hide()
        Main.Dispose()
    End Sub

    ''' <summary>
    ''' A fresh project saved as Folder/test.sonar3.
    ''' </summary>
    Public Function NewProject(ByVal Folder As String) As String
        Dim Filename As String = Path.Combine(Folder, "test.sonar3")
        cProject = New clsProject
        cProject.SaveAs(Filename)
        Return Filename
    End Function

    ''' <summary>
    ''' Replaces the desktop's opener with one that notes what it is handed in Folder/opened.txt,
    ''' which it returns.
    ''' </summary>
    Public Function RecordOpener(ByVal Folder As String) As String
        Dim Opened As String = Path.Combine(Folder, "opened.txt")
        Dim Opener As String = Path.Combine(Folder, "xdg-open")
        File.WriteAllText(Opener, "#!/bin/sh" & vbLf & "echo ""$1"" >> """ & Opened & """" & vbLf)
        Process.Start("chmod", "+x """ & Opener & """").WaitForExit()
        Environment.SetEnvironmentVariable("PATH", Folder & ":" & Environment.GetEnvironmentVariable("PATH"))
        Return Opened
    End Function

    Public Function IsPicker(ByVal f As Form) As Boolean
        Return TypeOf f Is frmPickItem
    End Function

    ''' <summary>
    ''' Focuses the pick list's item with this ID and presses Select.
    ''' </summary>
    Public Sub PickTag(ByVal f As Form, ByVal ID As Integer)
        Dim List As ListView = CType(f, frmPickItem).ListView1
        For Each Item As ListViewItem In List.Items
            If CInt(Item.Tag) = ID Then List.FocusedItem = Item
        Next
        ClickButton(f, "Select")
    End Sub

    ''' <summary>
    ''' Runs each step once the modal window it waits for is open: the step's test picks the
    ''' window, its action clicks what a user would click.
    ''' </summary>
    Public Class DialogDriver
        Implements IDisposable

        Private WithEvents Ticker As New Timer
        Private Steps As New Queue(Of KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form)))

        Public Sub New()
            Ticker.Interval = 50
            Ticker.Start()
        End Sub

        Public Sub Answer(ByVal Which As Func(Of Form, Boolean), ByVal Act As Action(Of Form))
            Steps.Enqueue(New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(Which, Act))
        End Sub

        ''' <summary>
        ''' Presses the button with this text on an open message box, once what it says is noted in
        ''' Said.
        ''' </summary>
        Public Sub AnswerMessageBox(ByVal ButtonText As String)
            Answer(Function(f) f.GetType.Name.Contains("MessageBox"),
                   Sub(f)
                       Said.Add(AllText(f))
                       ClickButton(f, ButtonText)
                   End Sub)
        End Sub

        Public ReadOnly Said As New List(Of String)

        ''' <summary>
        ''' Types the file name into an open file dialog and presses its button.
        ''' </summary>
        Public Sub AnswerFileDialog(ByVal Filename As String, ByVal ButtonText As String)
            Answer(Function(f) f.GetType.FullName = "System.Windows.Forms.CommonDialog+DialogForm",
                   Sub(f)
                       FirstComboBox(f).Text = Filename
                       ClickButton(f, ButtonText)
                   End Sub)
        End Sub

        Private Function FirstComboBox(ByVal Parent As Control) As ComboBox
            For Each c As Control In Parent.Controls
                If TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then Return CType(c, ComboBox)
                Dim Inner As ComboBox = FirstComboBox(c)
                If Inner IsNot Nothing Then Return Inner
            Next
            Return Nothing
        End Function

        Public ReadOnly Property Pending() As Integer
            Get
                Return Steps.Count
            End Get
        End Property

        Private Sub Ticker_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Ticker.Tick
            If Steps.Count = 0 Then Exit Sub
            For Each f As Form In Application.OpenForms
                If f.Visible AndAlso Steps.Peek.Key.Invoke(f) Then
                    ' Run from the message loop, so a window the step opens can be answered too.
                    Dim Act As Action(Of Form) = Steps.Dequeue.Value
                    f.BeginInvoke(Sub() Act.Invoke(f))
                    Exit Sub
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Ticker.Dispose()
        End Sub
    End Class

    Public Function ClickButton(ByVal Parent As Control, ByVal Text As String) As Boolean
        For Each c As Control In Parent.Controls
            If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = Text Then
                CType(c, Button).PerformClick()
                Return True
            End If
            If ClickButton(c, Text) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' What a window says: its caption and the text it draws itself, as Mono's message box
    ''' does.
    ''' </summary>
    Public Function AllText(ByVal f As Form) As String
        Dim Said As String = f.Text
        For Each Field As Reflection.FieldInfo In f.GetType.GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            If Field.FieldType Is GetType(String) Then Said &= " " & CStr(Field.GetValue(f))
        Next
        Return Said
    End Function

End Module
