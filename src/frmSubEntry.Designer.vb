<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmSubEntry
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents txtComments As System.Windows.Forms.TextBox
    Public WithEvents FrameComments As System.Windows.Forms.GroupBox
    Public WithEvents txtPayment As System.Windows.Forms.TextBox
    Public WithEvents chkSale As System.Windows.Forms.CheckBox
    Public WithEvents chkPublished As System.Windows.Forms.CheckBox
    Public WithEvents lblPayment As System.Windows.Forms.Label
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents cmbMarkets As System.Windows.Forms.ComboBox
    Public WithEvents cmbWorkTitle As System.Windows.Forms.ComboBox
    Public WithEvents cmdAddStory As System.Windows.Forms.Button
    Public WithEvents cmdAddMarket As System.Windows.Forms.Button
    Public WithEvents chkResponse As System.Windows.Forms.CheckBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents lblDt2 As System.Windows.Forms.Label
    Public WithEvents lblSubDate As System.Windows.Forms.Label
    Public WithEvents lblResponseDate As System.Windows.Forms.Label
    Public WithEvents FrameMain As System.Windows.Forms.GroupBox
    Public WithEvents cmdSave As System.Windows.Forms.Button
    Public WithEvents cmdExit As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtPayment = New System.Windows.Forms.TextBox
        Me.lblSubDate = New System.Windows.Forms.Label
        Me.lblResponseDate = New System.Windows.Forms.Label
        Me.cmdSave = New System.Windows.Forms.Button
        Me.FrameMain = New System.Windows.Forms.GroupBox
        Me.FrameComments = New System.Windows.Forms.GroupBox
        Me.txtComments = New System.Windows.Forms.TextBox
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.chkSale = New System.Windows.Forms.CheckBox
        Me.chkPublished = New System.Windows.Forms.CheckBox
        Me.lblPayment = New System.Windows.Forms.Label
        Me.cmbMarkets = New System.Windows.Forms.ComboBox
        Me.cmbWorkTitle = New System.Windows.Forms.ComboBox
        Me.cmdAddStory = New System.Windows.Forms.Button
        Me.cmdAddMarket = New System.Windows.Forms.Button
        Me.chkResponse = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblDt2 = New System.Windows.Forms.Label
        Me.cmdExit = New System.Windows.Forms.Button
        Me.FrameMain.SuspendLayout()
        Me.FrameComments.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtPayment
        '
        Me.txtPayment.AcceptsReturn = True
        Me.txtPayment.BackColor = System.Drawing.SystemColors.Window
        Me.txtPayment.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPayment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPayment.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPayment.Location = New System.Drawing.Point(319, 12)
        Me.txtPayment.MaxLength = 0
        Me.txtPayment.Name = "txtPayment"
        Me.txtPayment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPayment.Size = New System.Drawing.Size(72, 23)
        Me.txtPayment.TabIndex = 17
        Me.txtPayment.Text = "0.00"
        Me.txtPayment.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txtPayment, "Don't prefix the value with currency symbols. E.g. $50 is not valid, use 50 inste" & _
                "ad")
        '
        'lblSubDate
        '
        Me.lblSubDate.BackColor = System.Drawing.SystemColors.Window
        Me.lblSubDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSubDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSubDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSubDate.Location = New System.Drawing.Point(89, 85)
        Me.lblSubDate.Name = "lblSubDate"
        Me.lblSubDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSubDate.Size = New System.Drawing.Size(93, 21)
        Me.lblSubDate.TabIndex = 9
        Me.lblSubDate.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ToolTip1.SetToolTip(Me.lblSubDate, "Date for this submission")
        '
        'lblResponseDate
        '
        Me.lblResponseDate.BackColor = System.Drawing.SystemColors.Window
        Me.lblResponseDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblResponseDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblResponseDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResponseDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblResponseDate.Location = New System.Drawing.Point(402, 86)
        Me.lblResponseDate.Name = "lblResponseDate"
        Me.lblResponseDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblResponseDate.Size = New System.Drawing.Size(93, 21)
        Me.lblResponseDate.TabIndex = 8
        Me.lblResponseDate.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ToolTip1.SetToolTip(Me.lblResponseDate, "Date of response")
        Me.lblResponseDate.Visible = False
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSave.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSave.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSave.Location = New System.Drawing.Point(523, 389)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSave.Size = New System.Drawing.Size(80, 28)
        Me.cmdSave.TabIndex = 0
        Me.cmdSave.Text = "Save"
        Me.ToolTip1.SetToolTip(Me.cmdSave, "Save & Exit")
        Me.cmdSave.UseVisualStyleBackColor = True
        Me.cmdSave.Visible = False
        '
        'FrameMain
        '
        Me.FrameMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FrameMain.BackColor = System.Drawing.SystemColors.Control
        Me.FrameMain.Controls.Add(Me.FrameComments)
        Me.FrameMain.Controls.Add(Me.Frame2)
        Me.FrameMain.Controls.Add(Me.cmbMarkets)
        Me.FrameMain.Controls.Add(Me.cmbWorkTitle)
        Me.FrameMain.Controls.Add(Me.cmdAddStory)
        Me.FrameMain.Controls.Add(Me.cmdAddMarket)
        Me.FrameMain.Controls.Add(Me.chkResponse)
        Me.FrameMain.Controls.Add(Me.Label1)
        Me.FrameMain.Controls.Add(Me.Label2)
        Me.FrameMain.Controls.Add(Me.Label3)
        Me.FrameMain.Controls.Add(Me.lblDt2)
        Me.FrameMain.Controls.Add(Me.lblSubDate)
        Me.FrameMain.Controls.Add(Me.lblResponseDate)
        Me.FrameMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrameMain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrameMain.Location = New System.Drawing.Point(8, 8)
        Me.FrameMain.Name = "FrameMain"
        Me.FrameMain.Padding = New System.Windows.Forms.Padding(0)
        Me.FrameMain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrameMain.Size = New System.Drawing.Size(509, 455)
        Me.FrameMain.TabIndex = 2
        Me.FrameMain.TabStop = False
        '
        'FrameComments
        '
        Me.FrameComments.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FrameComments.BackColor = System.Drawing.SystemColors.Control
        Me.FrameComments.Controls.Add(Me.txtComments)
        Me.FrameComments.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrameComments.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrameComments.Location = New System.Drawing.Point(12, 172)
        Me.FrameComments.Name = "FrameComments"
        Me.FrameComments.Padding = New System.Windows.Forms.Padding(0)
        Me.FrameComments.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrameComments.Size = New System.Drawing.Size(481, 271)
        Me.FrameComments.TabIndex = 19
        Me.FrameComments.TabStop = False
        Me.FrameComments.Text = "Comments and/or feedback"
        '
        'txtComments
        '
        Me.txtComments.AcceptsReturn = True
        Me.txtComments.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtComments.BackColor = System.Drawing.SystemColors.Window
        Me.txtComments.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtComments.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtComments.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtComments.Location = New System.Drawing.Point(12, 20)
        Me.txtComments.MaxLength = 0
        Me.txtComments.Multiline = True
        Me.txtComments.Name = "txtComments"
        Me.txtComments.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtComments.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtComments.Size = New System.Drawing.Size(455, 241)
        Me.txtComments.TabIndex = 20
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.txtPayment)
        Me.Frame2.Controls.Add(Me.chkSale)
        Me.Frame2.Controls.Add(Me.chkPublished)
        Me.Frame2.Controls.Add(Me.lblPayment)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(19, 120)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(426, 41)
        Me.Frame2.TabIndex = 14
        Me.Frame2.TabStop = False
        Me.Frame2.Visible = False
        '
        'chkSale
        '
        Me.chkSale.AutoSize = True
        Me.chkSale.BackColor = System.Drawing.SystemColors.Control
        Me.chkSale.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSale.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSale.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSale.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSale.Location = New System.Drawing.Point(20, 15)
        Me.chkSale.Name = "chkSale"
        Me.chkSale.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSale.Size = New System.Drawing.Size(58, 20)
        Me.chkSale.TabIndex = 16
        Me.chkSale.Text = "Sold"
        Me.chkSale.UseVisualStyleBackColor = True
        '
        'chkPublished
        '
        Me.chkPublished.AutoSize = True
        Me.chkPublished.BackColor = System.Drawing.SystemColors.Control
        Me.chkPublished.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPublished.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPublished.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPublished.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPublished.Location = New System.Drawing.Point(127, 15)
        Me.chkPublished.Name = "chkPublished"
        Me.chkPublished.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPublished.Size = New System.Drawing.Size(92, 20)
        Me.chkPublished.TabIndex = 15
        Me.chkPublished.Text = "Published"
        Me.chkPublished.UseVisualStyleBackColor = True
        '
        'lblPayment
        '
        Me.lblPayment.AutoSize = True
        Me.lblPayment.BackColor = System.Drawing.SystemColors.Control
        Me.lblPayment.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPayment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPayment.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblPayment.Location = New System.Drawing.Point(246, 16)
        Me.lblPayment.Name = "lblPayment"
        Me.lblPayment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPayment.Size = New System.Drawing.Size(67, 16)
        Me.lblPayment.TabIndex = 18
        Me.lblPayment.Text = "Payment:"
        Me.lblPayment.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmbMarkets
        '
        Me.cmbMarkets.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbMarkets.BackColor = System.Drawing.SystemColors.Window
        Me.cmbMarkets.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbMarkets.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMarkets.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbMarkets.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbMarkets.Location = New System.Drawing.Point(86, 48)
        Me.cmbMarkets.Name = "cmbMarkets"
        Me.cmbMarkets.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbMarkets.Size = New System.Drawing.Size(331, 24)
        Me.cmbMarkets.Sorted = True
        Me.cmbMarkets.TabIndex = 7
        '
        'cmbWorkTitle
        '
        Me.cmbWorkTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbWorkTitle.BackColor = System.Drawing.SystemColors.Window
        Me.cmbWorkTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbWorkTitle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbWorkTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbWorkTitle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbWorkTitle.Location = New System.Drawing.Point(86, 16)
        Me.cmbWorkTitle.Name = "cmbWorkTitle"
        Me.cmbWorkTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbWorkTitle.Size = New System.Drawing.Size(331, 24)
        Me.cmbWorkTitle.Sorted = True
        Me.cmbWorkTitle.TabIndex = 6
        '
        'cmdAddStory
        '
        Me.cmdAddStory.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddStory.AutoSize = True
        Me.cmdAddStory.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddStory.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAddStory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddStory.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddStory.Location = New System.Drawing.Point(423, 15)
        Me.cmdAddStory.Name = "cmdAddStory"
        Me.cmdAddStory.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAddStory.Size = New System.Drawing.Size(73, 26)
        Me.cmdAddStory.TabIndex = 5
        Me.cmdAddStory.Text = "Add New"
        Me.cmdAddStory.UseVisualStyleBackColor = True
        '
        'cmdAddMarket
        '
        Me.cmdAddMarket.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddMarket.AutoSize = True
        Me.cmdAddMarket.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddMarket.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAddMarket.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddMarket.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddMarket.Location = New System.Drawing.Point(423, 47)
        Me.cmdAddMarket.Name = "cmdAddMarket"
        Me.cmdAddMarket.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAddMarket.Size = New System.Drawing.Size(73, 26)
        Me.cmdAddMarket.TabIndex = 4
        Me.cmdAddMarket.Text = "Add New"
        Me.cmdAddMarket.UseVisualStyleBackColor = True
        '
        'chkResponse
        '
        Me.chkResponse.AutoSize = True
        Me.chkResponse.BackColor = System.Drawing.SystemColors.Control
        Me.chkResponse.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkResponse.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkResponse.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkResponse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkResponse.Location = New System.Drawing.Point(211, 86)
        Me.chkResponse.Name = "chkResponse"
        Me.chkResponse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkResponse.Size = New System.Drawing.Size(102, 20)
        Me.chkResponse.TabIndex = 3
        Me.chkResponse.Text = "Response?"
        Me.chkResponse.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(8, 87)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(75, 16)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Date Sent:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(18, 52)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(62, 16)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Sent To:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(36, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(39, 16)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Title:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDt2
        '
        Me.lblDt2.AutoSize = True
        Me.lblDt2.BackColor = System.Drawing.SystemColors.Control
        Me.lblDt2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDt2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDt2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDt2.Location = New System.Drawing.Point(352, 87)
        Me.lblDt2.Name = "lblDt2"
        Me.lblDt2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDt2.Size = New System.Drawing.Size(42, 16)
        Me.lblDt2.TabIndex = 10
        Me.lblDt2.Text = "Date:"
        Me.lblDt2.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblDt2.Visible = False
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExit.Location = New System.Drawing.Point(523, 434)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExit.Size = New System.Drawing.Size(80, 29)
        Me.cmdExit.TabIndex = 1
        Me.cmdExit.Text = "Exit"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'frmSubEntry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(611, 476)
        Me.Controls.Add(Me.FrameMain)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdExit)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MinimumSize = New System.Drawing.Size(619, 510)
        Me.Name = "frmSubEntry"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Submission Details"
        Me.FrameMain.ResumeLayout(False)
        Me.FrameMain.PerformLayout()
        Me.FrameComments.ResumeLayout(False)
        Me.FrameComments.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
