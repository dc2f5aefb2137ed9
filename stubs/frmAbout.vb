' Stand-in for the maker's Spacejock About box and registration dialog. Registration is a
' licence check: this build can't check a code, so the dialog always refuses.
Imports SJVars

Namespace Spacejock

    ''' <summary>
    ''' The program's name, version and maker, shown modeless.
    ''' </summary>
    Public Class frmAbout
        Inherits Form

        Private cLog As clsLog
        Private WithEvents cmdDonate As New Button
        Private WithEvents cmdClose As New Button

        Public Sub New(ByVal Log As clsLog)
            cLog = Log
            Dim Info As Reflection.Assembly = Reflection.Assembly.GetEntryAssembly()
            Dim Company As String = ""
            If Info IsNot Nothing Then
                Dim Attrs() As Object = Info.GetCustomAttributes(GetType(Reflection.AssemblyCompanyAttribute), False)
                If Attrs.Length > 0 Then Company = CType(Attrs(0), Reflection.AssemblyCompanyAttribute).Company
            End If
            Dim lblInfo As New Label
            lblInfo.Text = clsShared.App.Title & vbNewLine & "Version " & clsShared.cSubs.AppVersion() & vbNewLine & vbNewLine & "(c) " & Company
            lblInfo.TextAlign = Drawing.ContentAlignment.MiddleCenter
            lblInfo.SetBounds(10, 10, 300, 90)
            cmdDonate.Text = "Donate"
            cmdDonate.SetBounds(10, 110, 90, 28)
            cmdClose.Text = "Close"
            cmdClose.SetBounds(220, 110, 90, 28)
            Controls.AddRange(New Control() {lblInfo, cmdDonate, cmdClose})
            Text = "About " & clsShared.App.Title
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Drawing.Size(320, 150)
        End Sub

        Public Sub HideDonate()
            cmdDonate.Visible = False
        End Sub

        Private Sub cmdDonate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDonate.Click
            clsShared.cWWW.WebSiteVisit(0, clsShared.cSettings.sGet("UpdateURL", clsWWW.DefaultUpdateURL))
        End Sub

        Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdClose.Click
            Close()
        End Sub
    End Class

    ''' <summary>
    ''' Asks for a name and a serial and hands them to cReg.PassedReg, which refuses; nothing is
    ''' stored.
    ''' </summary>
    Public Class frmReg
        Inherits Form

        Private cLog As clsLog
        Private ProductCode As String
        Private txtName As New TextBox
        Private txtSerial As New TextBox
        Private WithEvents cmdOK As New Button

        Public Sub New(ByVal Log As clsLog, ByVal Settings As clsSettings, ByVal Code As String, ByVal ProgName As String)
            cLog = Log
            ProductCode = Code
            Dim lblName As New Label, lblSerial As New Label, cmdCancel As New Button
            lblName.Text = "Name"
            lblName.SetBounds(10, 14, 60, 20)
            txtName.SetBounds(75, 10, 235, 24)
            lblSerial.Text = "Serial"
            lblSerial.SetBounds(10, 48, 60, 20)
            txtSerial.SetBounds(75, 44, 235, 24)
            cmdOK.Text = "Register"
            cmdOK.SetBounds(120, 84, 90, 28)
            cmdCancel.Text = "Cancel"
            cmdCancel.DialogResult = DialogResult.Cancel
            cmdCancel.SetBounds(220, 84, 90, 28)
            Controls.AddRange(New Control() {lblName, txtName, lblSerial, txtSerial, cmdOK, cmdCancel})
            CancelButton = cmdCancel
            Text = "Register " & ProgName
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            StartPosition = FormStartPosition.CenterParent
            ClientSize = New Drawing.Size(320, 124)
        End Sub

        Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
            If clsShared.cReg.PassedReg(ProductCode, txtName.Text, txtSerial.Text) Then
                DialogResult = DialogResult.OK
            Else
                cLog.AddAction("Registration refused for " & txtName.Text)
                MsgBox("Registration can't be checked in this build, so the program stays unregistered.", MsgBoxStyle.OkOnly, Text)
            End If
        End Sub
    End Class

End Namespace
