' Stand-in for the maker's SJVars settings store (cSettings): key=value lines in an ini file,
' with the window and column settings kept under their own keys.
Imports System.IO

Namespace SJVars

    Public Class clsSettings
        Private Values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Private mvarFilename As String = ""

        ''' <summary>
        ''' The file last loaded or saved, "" before that.
        ''' </summary>
        Public ReadOnly Property SettingsFile() As String
            Get
                Return mvarFilename
            End Get
        End Property

        Public Sub LoadSettings(ByVal Filename As String)
            mvarFilename = Filename
            Values.Clear()
            If Not File.Exists(Filename) Then Exit Sub
            For Each Line As String In File.ReadAllLines(Filename)
                Dim i As Integer = Line.IndexOf("="c)
                If i > 0 Then Values(Line.Substring(0, i)) = Line.Substring(i + 1)
            Next
        End Sub

        Public Sub SaveSettings(ByVal Filename As String)
            mvarFilename = Filename
            Try
                Dim Lines As New List(Of String)
                For Each Pair As KeyValuePair(Of String, String) In Values
                    Lines.Add(Pair.Key & "=" & Pair.Value)
                Next
                File.WriteAllLines(Filename, Lines)
            Catch ex As Exception
                clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub

        Public Function sGet(ByVal Key As String, ByVal DefaultValue As String) As String
            If Values.ContainsKey(Key) Then Return Values(Key)
            Return DefaultValue
        End Function

        ''' <summary>
        ''' Line breaks would end the line in the file, so they are dropped.
        ''' </summary>
        Public Sub sSet(ByVal Key As String, ByVal Value As String)
            Values(Key) = Replace(Replace(CStr(Value), vbCr, " "), vbLf, " ")
        End Sub

        ''' <summary>
        ''' Puts the window where it was stored; WithSize restores its size too.
        ''' </summary>
        Public Sub ReadWindowSettings(ByVal Key As String, ByVal Form As Form, ByVal WithSize As Boolean)
            Dim Left As String = sGet(Key & "Left", "")
            If Left = "" Then Exit Sub
            Form.StartPosition = FormStartPosition.Manual
            Form.Left = CInt(Left)
            Form.Top = CInt(sGet(Key & "Top", "0"))
            If WithSize Then
                Form.Width = CInt(sGet(Key & "Width", CStr(Form.Width)))
                Form.Height = CInt(sGet(Key & "Height", CStr(Form.Height)))
            End If
            If sGet(Key & "State", "") = CStr(FormWindowState.Maximized) Then Form.WindowState = FormWindowState.Maximized
        End Sub

        Public Sub StoreWindowSettings(ByVal Key As String, ByVal Form As Form)
            Dim Bounds As Drawing.Rectangle = Form.Bounds
            If Form.WindowState <> FormWindowState.Normal Then Bounds = Form.RestoreBounds
            sSet(Key & "Left", CStr(Bounds.Left))
            sSet(Key & "Top", CStr(Bounds.Top))
            sSet(Key & "Width", CStr(Bounds.Width))
            sSet(Key & "Height", CStr(Bounds.Height))
            sSet(Key & "State", CStr(CInt(Form.WindowState)))
        End Sub

        Public Sub ReadColumnSettings(ByVal Key As String, ByVal List As ListView)
            For i As Integer = 0 To List.Columns.Count - 1
                Dim Width As String = sGet(Key & "Col" & i, "")
                If Width <> "" Then List.Columns(i).Width = CInt(Width)
            Next
        End Sub

        Public Sub StoreColumnSettings(ByVal Key As String, ByVal List As ListView)
            For i As Integer = 0 To List.Columns.Count - 1
                sSet(Key & "Col" & i, CStr(List.Columns(i).Width))
            Next
        End Sub
    End Class

End Namespace
