Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Markerbox4 = New System.Windows.Forms.GroupBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.HScrollBar4 = New System.Windows.Forms.HScrollBar()
        Me.Markerbox3 = New System.Windows.Forms.GroupBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.HScrollBar3 = New System.Windows.Forms.HScrollBar()
        Me.Markerbox2 = New System.Windows.Forms.GroupBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.HScrollBar2 = New System.Windows.Forms.HScrollBar()
        Me.Markerbox1 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.HScrollBar1 = New System.Windows.Forms.HScrollBar()
        Me.Button_2m = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.ComSelectMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Button_6m = New System.Windows.Forms.Button()
        Me.Button_10m = New System.Windows.Forms.Button()
        Me.Button_12m = New System.Windows.Forms.Button()
        Me.Button_15m = New System.Windows.Forms.Button()
        Me.Button_17m = New System.Windows.Forms.Button()
        Me.Button_20m = New System.Windows.Forms.Button()
        Me.Button_30m = New System.Windows.Forms.Button()
        Me.Button_40m = New System.Windows.Forms.Button()
        Me.Button_80m = New System.Windows.Forms.Button()
        Me.Button_160m = New System.Windows.Forms.Button()
        Me.Button_2200m = New System.Windows.Forms.Button()
        Me.Button_4m = New System.Windows.Forms.Button()
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.Button_60m = New System.Windows.Forms.Button()
        Me.Button_120m = New System.Windows.Forms.Button()
        Me.Button_630m = New System.Windows.Forms.Button()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Button0 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Timer4 = New System.Windows.Forms.Timer(Me.components)
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.Timer5 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer6 = New System.Windows.Forms.Timer(Me.components)
        Me.Label47 = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.DateiMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VerbindenMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SchnittstelleWaehlenMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DateiEinlesenMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KurveSpeichernMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KurveSpeichernUnterMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.DruckenMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.BeendenMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnsichtMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WirkBlindwiderstandMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BetragPhaseMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StehwellenverhaeltnisMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SmithDiagrammMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.VNA_LinMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VNA_LogMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InfoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ÜberMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Markerbox4.SuspendLayout()
        Me.Markerbox3.SuspendLayout()
        Me.Markerbox2.SuspendLayout()
        Me.Markerbox1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Markerbox4
        '
        Me.Markerbox4.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.Markerbox4.Controls.Add(Me.Label40)
        Me.Markerbox4.Controls.Add(Me.Label39)
        Me.Markerbox4.Controls.Add(Me.Label38)
        Me.Markerbox4.Controls.Add(Me.Label37)
        Me.Markerbox4.Controls.Add(Me.Label36)
        Me.Markerbox4.Controls.Add(Me.Label35)
        Me.Markerbox4.Controls.Add(Me.Label34)
        Me.Markerbox4.Controls.Add(Me.Label33)
        Me.Markerbox4.Controls.Add(Me.Label32)
        Me.Markerbox4.Controls.Add(Me.Label31)
        Me.Markerbox4.Controls.Add(Me.HScrollBar4)
        Me.Markerbox4.Location = New System.Drawing.Point(437, 443)
        Me.Markerbox4.Name = "Markerbox4"
        Me.Markerbox4.Size = New System.Drawing.Size(144, 116)
        Me.Markerbox4.TabIndex = 11
        Me.Markerbox4.TabStop = False
        Me.Markerbox4.Text = "Marker 4"
        '
        'Label40
        '
        Me.Label40.BackColor = System.Drawing.Color.White
        Me.Label40.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label40.Location = New System.Drawing.Point(60, 76)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(74, 15)
        Me.Label40.TabIndex = 10
        '
        'Label39
        '
        Me.Label39.BackColor = System.Drawing.Color.White
        Me.Label39.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label39.Location = New System.Drawing.Point(60, 61)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(74, 15)
        Me.Label39.TabIndex = 9
        '
        'Label38
        '
        Me.Label38.BackColor = System.Drawing.Color.White
        Me.Label38.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label38.Location = New System.Drawing.Point(60, 46)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(74, 15)
        Me.Label38.TabIndex = 8
        '
        'Label37
        '
        Me.Label37.BackColor = System.Drawing.Color.White
        Me.Label37.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label37.Location = New System.Drawing.Point(60, 31)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(74, 15)
        Me.Label37.TabIndex = 7
        '
        'Label36
        '
        Me.Label36.BackColor = System.Drawing.Color.White
        Me.Label36.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label36.Location = New System.Drawing.Point(60, 16)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(74, 15)
        Me.Label36.TabIndex = 6
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(6, 76)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(55, 15)
        Me.Label35.TabIndex = 5
        Me.Label35.Text = "SWR:"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(6, 61)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(55, 15)
        Me.Label34.TabIndex = 4
        Me.Label34.Text = "Phase:"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(6, 46)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(55, 15)
        Me.Label33.TabIndex = 3
        Me.Label33.Text = "Blind:"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(6, 31)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(55, 15)
        Me.Label32.TabIndex = 2
        Me.Label32.Text = "Reell:"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(6, 16)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(55, 15)
        Me.Label31.TabIndex = 1
        Me.Label31.Text = "Frequenz:"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'HScrollBar4
        '
        Me.HScrollBar4.LargeChange = 1
        Me.HScrollBar4.Location = New System.Drawing.Point(9, 95)
        Me.HScrollBar4.Name = "HScrollBar4"
        Me.HScrollBar4.Size = New System.Drawing.Size(125, 16)
        Me.HScrollBar4.TabIndex = 3
        Me.HScrollBar4.TabStop = True
        '
        'Markerbox3
        '
        Me.Markerbox3.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.Markerbox3.Controls.Add(Me.Label30)
        Me.Markerbox3.Controls.Add(Me.Label29)
        Me.Markerbox3.Controls.Add(Me.Label28)
        Me.Markerbox3.Controls.Add(Me.Label27)
        Me.Markerbox3.Controls.Add(Me.Label26)
        Me.Markerbox3.Controls.Add(Me.Label25)
        Me.Markerbox3.Controls.Add(Me.Label24)
        Me.Markerbox3.Controls.Add(Me.Label23)
        Me.Markerbox3.Controls.Add(Me.Label22)
        Me.Markerbox3.Controls.Add(Me.Label21)
        Me.Markerbox3.Controls.Add(Me.HScrollBar3)
        Me.Markerbox3.Location = New System.Drawing.Point(292, 443)
        Me.Markerbox3.Name = "Markerbox3"
        Me.Markerbox3.Size = New System.Drawing.Size(144, 116)
        Me.Markerbox3.TabIndex = 10
        Me.Markerbox3.TabStop = False
        Me.Markerbox3.Text = "Marker 3"
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.Color.White
        Me.Label30.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label30.Location = New System.Drawing.Point(60, 76)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(74, 15)
        Me.Label30.TabIndex = 10
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.Color.White
        Me.Label29.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label29.Location = New System.Drawing.Point(60, 61)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(74, 15)
        Me.Label29.TabIndex = 9
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.White
        Me.Label28.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label28.Location = New System.Drawing.Point(60, 46)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(74, 15)
        Me.Label28.TabIndex = 8
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.White
        Me.Label27.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label27.Location = New System.Drawing.Point(60, 31)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(74, 15)
        Me.Label27.TabIndex = 7
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.White
        Me.Label26.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label26.Location = New System.Drawing.Point(60, 16)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(74, 15)
        Me.Label26.TabIndex = 6
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(6, 76)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(55, 15)
        Me.Label25.TabIndex = 5
        Me.Label25.Text = "SWR:"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(6, 61)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(55, 15)
        Me.Label24.TabIndex = 4
        Me.Label24.Text = "Phase:"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(6, 46)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(55, 15)
        Me.Label23.TabIndex = 3
        Me.Label23.Text = "Blind:"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(6, 31)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(55, 15)
        Me.Label22.TabIndex = 2
        Me.Label22.Text = "Reell:"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(6, 16)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(55, 15)
        Me.Label21.TabIndex = 1
        Me.Label21.Text = "Frequenz:"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'HScrollBar3
        '
        Me.HScrollBar3.LargeChange = 1
        Me.HScrollBar3.Location = New System.Drawing.Point(9, 95)
        Me.HScrollBar3.Name = "HScrollBar3"
        Me.HScrollBar3.Size = New System.Drawing.Size(125, 16)
        Me.HScrollBar3.TabIndex = 2
        Me.HScrollBar3.TabStop = True
        '
        'Markerbox2
        '
        Me.Markerbox2.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.Markerbox2.Controls.Add(Me.Label20)
        Me.Markerbox2.Controls.Add(Me.Label19)
        Me.Markerbox2.Controls.Add(Me.Label18)
        Me.Markerbox2.Controls.Add(Me.Label17)
        Me.Markerbox2.Controls.Add(Me.Label16)
        Me.Markerbox2.Controls.Add(Me.Label15)
        Me.Markerbox2.Controls.Add(Me.Label14)
        Me.Markerbox2.Controls.Add(Me.Label13)
        Me.Markerbox2.Controls.Add(Me.Label12)
        Me.Markerbox2.Controls.Add(Me.Label11)
        Me.Markerbox2.Controls.Add(Me.HScrollBar2)
        Me.Markerbox2.Location = New System.Drawing.Point(147, 443)
        Me.Markerbox2.Name = "Markerbox2"
        Me.Markerbox2.Size = New System.Drawing.Size(144, 116)
        Me.Markerbox2.TabIndex = 9
        Me.Markerbox2.TabStop = False
        Me.Markerbox2.Text = "Marker 2"
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.White
        Me.Label20.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label20.Location = New System.Drawing.Point(60, 76)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(74, 15)
        Me.Label20.TabIndex = 10
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.White
        Me.Label19.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label19.Location = New System.Drawing.Point(60, 61)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(74, 15)
        Me.Label19.TabIndex = 9
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.White
        Me.Label18.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label18.Location = New System.Drawing.Point(60, 46)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(74, 15)
        Me.Label18.TabIndex = 8
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.White
        Me.Label17.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label17.Location = New System.Drawing.Point(60, 31)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(74, 15)
        Me.Label17.TabIndex = 7
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.White
        Me.Label16.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label16.Location = New System.Drawing.Point(60, 16)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(74, 15)
        Me.Label16.TabIndex = 6
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(6, 76)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(55, 15)
        Me.Label15.TabIndex = 5
        Me.Label15.Text = "SWR:"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(6, 61)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(55, 15)
        Me.Label14.TabIndex = 4
        Me.Label14.Text = "Phase:"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(6, 46)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(55, 15)
        Me.Label13.TabIndex = 3
        Me.Label13.Text = "Blind:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(6, 31)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(55, 15)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "Reell:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(6, 16)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(55, 15)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "Frequenz:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'HScrollBar2
        '
        Me.HScrollBar2.LargeChange = 1
        Me.HScrollBar2.Location = New System.Drawing.Point(9, 95)
        Me.HScrollBar2.Name = "HScrollBar2"
        Me.HScrollBar2.Size = New System.Drawing.Size(125, 16)
        Me.HScrollBar2.TabIndex = 1
        Me.HScrollBar2.TabStop = True
        '
        'Markerbox1
        '
        Me.Markerbox1.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.Markerbox1.Controls.Add(Me.Label10)
        Me.Markerbox1.Controls.Add(Me.Label9)
        Me.Markerbox1.Controls.Add(Me.Label8)
        Me.Markerbox1.Controls.Add(Me.Label7)
        Me.Markerbox1.Controls.Add(Me.Label6)
        Me.Markerbox1.Controls.Add(Me.Label5)
        Me.Markerbox1.Controls.Add(Me.Label4)
        Me.Markerbox1.Controls.Add(Me.Label3)
        Me.Markerbox1.Controls.Add(Me.Label2)
        Me.Markerbox1.Controls.Add(Me.Label1)
        Me.Markerbox1.Controls.Add(Me.HScrollBar1)
        Me.Markerbox1.Location = New System.Drawing.Point(2, 443)
        Me.Markerbox1.Name = "Markerbox1"
        Me.Markerbox1.Size = New System.Drawing.Size(144, 116)
        Me.Markerbox1.TabIndex = 8
        Me.Markerbox1.TabStop = False
        Me.Markerbox1.Text = "Marker 1"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.White
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label10.Location = New System.Drawing.Point(60, 76)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(74, 15)
        Me.Label10.TabIndex = 10
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.White
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label9.Location = New System.Drawing.Point(60, 61)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(74, 15)
        Me.Label9.TabIndex = 9
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.White
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label8.Location = New System.Drawing.Point(60, 46)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(74, 15)
        Me.Label8.TabIndex = 8
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.White
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label7.Location = New System.Drawing.Point(60, 31)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(74, 15)
        Me.Label7.TabIndex = 7
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.White
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label6.Location = New System.Drawing.Point(60, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(74, 15)
        Me.Label6.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(6, 76)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(55, 15)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "SWR:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(6, 61)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(55, 15)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Phase:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(6, 46)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 15)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Blind:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(6, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 15)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Reell:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(6, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 15)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Frequenz:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'HScrollBar1
        '
        Me.HScrollBar1.LargeChange = 1
        Me.HScrollBar1.Location = New System.Drawing.Point(9, 95)
        Me.HScrollBar1.Name = "HScrollBar1"
        Me.HScrollBar1.Size = New System.Drawing.Size(125, 16)
        Me.HScrollBar1.TabIndex = 0
        Me.HScrollBar1.TabStop = True
        '
        'Button_2m
        '
        Me.Button_2m.Location = New System.Drawing.Point(586, 448)
        Me.Button_2m.Name = "Button_2m"
        Me.Button_2m.Size = New System.Drawing.Size(48, 28)
        Me.Button_2m.TabIndex = 12
        Me.Button_2m.TabStop = False
        Me.Button_2m.Text = "2 m"
        Me.Button_2m.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 50
        '
        'Label41
        '
        Me.Label41.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(21, 396)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(56, 20)
        Me.Label41.TabIndex = 13
        Me.Label41.Text = "fStart"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label42
        '
        Me.Label42.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label42.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.Location = New System.Drawing.Point(704, 396)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(56, 20)
        Me.Label42.TabIndex = 14
        Me.Label42.Text = "fStop"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ComSelectMenuItem
        '
        Me.ComSelectMenuItem.Name = "ComSelectMenuItem"
        Me.ComSelectMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.ComSelectMenuItem.Text = "Gerät via Bluetooth anschließen"
        '
        'ListBox1
        '
        Me.ListBox1.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 14
        Me.ListBox1.Location = New System.Drawing.Point(269, 126)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.ScrollAlwaysVisible = True
        Me.ListBox1.Size = New System.Drawing.Size(200, 200)
        Me.ListBox1.TabIndex = 16
        Me.ListBox1.TabStop = False
        Me.ListBox1.Visible = False
        '
        'SerialPort1
        '
        '
        'Timer2
        '
        Me.Timer2.Interval = 2000
        '
        'Label44
        '
        Me.Label44.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.Location = New System.Drawing.Point(195, 418)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(36, 21)
        Me.Label44.TabIndex = 17
        Me.Label44.Text = "Typ"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label43
        '
        Me.Label43.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.Location = New System.Drawing.Point(87, 418)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(40, 20)
        Me.Label43.TabIndex = 18
        Me.Label43.Text = "Länge"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label46
        '
        Me.Label46.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label46.Location = New System.Drawing.Point(437, 418)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(46, 20)
        Me.Label46.TabIndex = 19
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TextBox1
        '
        Me.TextBox1.Enabled = False
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(21, 418)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(56, 20)
        Me.TextBox1.TabIndex = 20
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox2
        '
        Me.TextBox2.Enabled = False
        Me.TextBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox2.Location = New System.Drawing.Point(704, 418)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(56, 20)
        Me.TextBox2.TabIndex = 21
        Me.TextBox2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Button_6m
        '
        Me.Button_6m.Location = New System.Drawing.Point(634, 448)
        Me.Button_6m.Name = "Button_6m"
        Me.Button_6m.Size = New System.Drawing.Size(48, 28)
        Me.Button_6m.TabIndex = 22
        Me.Button_6m.TabStop = False
        Me.Button_6m.Text = "6 m"
        Me.Button_6m.UseVisualStyleBackColor = True
        '
        'Button_10m
        '
        Me.Button_10m.Location = New System.Drawing.Point(682, 448)
        Me.Button_10m.Name = "Button_10m"
        Me.Button_10m.Size = New System.Drawing.Size(48, 28)
        Me.Button_10m.TabIndex = 23
        Me.Button_10m.TabStop = False
        Me.Button_10m.Text = "10 m"
        Me.Button_10m.UseVisualStyleBackColor = True
        '
        'Button_12m
        '
        Me.Button_12m.Location = New System.Drawing.Point(730, 448)
        Me.Button_12m.Name = "Button_12m"
        Me.Button_12m.Size = New System.Drawing.Size(48, 28)
        Me.Button_12m.TabIndex = 26
        Me.Button_12m.TabStop = False
        Me.Button_12m.Text = "12 m"
        Me.Button_12m.UseVisualStyleBackColor = True
        '
        'Button_15m
        '
        Me.Button_15m.Location = New System.Drawing.Point(586, 476)
        Me.Button_15m.Name = "Button_15m"
        Me.Button_15m.Size = New System.Drawing.Size(48, 28)
        Me.Button_15m.TabIndex = 25
        Me.Button_15m.TabStop = False
        Me.Button_15m.Text = "15 m"
        Me.Button_15m.UseVisualStyleBackColor = True
        '
        'Button_17m
        '
        Me.Button_17m.Location = New System.Drawing.Point(634, 476)
        Me.Button_17m.Name = "Button_17m"
        Me.Button_17m.Size = New System.Drawing.Size(48, 28)
        Me.Button_17m.TabIndex = 24
        Me.Button_17m.TabStop = False
        Me.Button_17m.Text = "17 m"
        Me.Button_17m.UseVisualStyleBackColor = True
        '
        'Button_20m
        '
        Me.Button_20m.Location = New System.Drawing.Point(682, 476)
        Me.Button_20m.Name = "Button_20m"
        Me.Button_20m.Size = New System.Drawing.Size(48, 28)
        Me.Button_20m.TabIndex = 29
        Me.Button_20m.TabStop = False
        Me.Button_20m.Text = "20 m"
        Me.Button_20m.UseVisualStyleBackColor = True
        '
        'Button_30m
        '
        Me.Button_30m.Location = New System.Drawing.Point(730, 476)
        Me.Button_30m.Name = "Button_30m"
        Me.Button_30m.Size = New System.Drawing.Size(48, 28)
        Me.Button_30m.TabIndex = 28
        Me.Button_30m.TabStop = False
        Me.Button_30m.Text = "30 m"
        Me.Button_30m.UseVisualStyleBackColor = True
        '
        'Button_40m
        '
        Me.Button_40m.Location = New System.Drawing.Point(586, 504)
        Me.Button_40m.Name = "Button_40m"
        Me.Button_40m.Size = New System.Drawing.Size(48, 28)
        Me.Button_40m.TabIndex = 27
        Me.Button_40m.TabStop = False
        Me.Button_40m.Text = "40 m"
        Me.Button_40m.UseVisualStyleBackColor = True
        '
        'Button_80m
        '
        Me.Button_80m.Location = New System.Drawing.Point(634, 504)
        Me.Button_80m.Name = "Button_80m"
        Me.Button_80m.Size = New System.Drawing.Size(48, 28)
        Me.Button_80m.TabIndex = 32
        Me.Button_80m.TabStop = False
        Me.Button_80m.Text = "80 m"
        Me.Button_80m.UseVisualStyleBackColor = True
        '
        'Button_160m
        '
        Me.Button_160m.Location = New System.Drawing.Point(682, 504)
        Me.Button_160m.Name = "Button_160m"
        Me.Button_160m.Size = New System.Drawing.Size(48, 28)
        Me.Button_160m.TabIndex = 31
        Me.Button_160m.TabStop = False
        Me.Button_160m.Text = "160 m"
        Me.Button_160m.UseVisualStyleBackColor = True
        '
        'Button_2200m
        '
        Me.Button_2200m.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_2200m.Location = New System.Drawing.Point(730, 504)
        Me.Button_2200m.Name = "Button_2200m"
        Me.Button_2200m.Size = New System.Drawing.Size(48, 28)
        Me.Button_2200m.TabIndex = 30
        Me.Button_2200m.TabStop = False
        Me.Button_2200m.Text = "2200m"
        Me.Button_2200m.UseVisualStyleBackColor = True
        '
        'Button_4m
        '
        Me.Button_4m.Location = New System.Drawing.Point(586, 532)
        Me.Button_4m.Name = "Button_4m"
        Me.Button_4m.Size = New System.Drawing.Size(48, 28)
        Me.Button_4m.TabIndex = 33
        Me.Button_4m.TabStop = False
        Me.Button_4m.Text = "4 m"
        Me.Button_4m.UseVisualStyleBackColor = True
        '
        'Timer3
        '
        '
        'Button_60m
        '
        Me.Button_60m.Location = New System.Drawing.Point(634, 532)
        Me.Button_60m.Name = "Button_60m"
        Me.Button_60m.Size = New System.Drawing.Size(48, 28)
        Me.Button_60m.TabIndex = 34
        Me.Button_60m.TabStop = False
        Me.Button_60m.Text = "60 m"
        Me.Button_60m.UseVisualStyleBackColor = True
        '
        'Button_120m
        '
        Me.Button_120m.Location = New System.Drawing.Point(682, 532)
        Me.Button_120m.Name = "Button_120m"
        Me.Button_120m.Size = New System.Drawing.Size(48, 28)
        Me.Button_120m.TabIndex = 35
        Me.Button_120m.TabStop = False
        Me.Button_120m.Text = "120 m"
        Me.Button_120m.UseVisualStyleBackColor = True
        '
        'Button_630m
        '
        Me.Button_630m.Location = New System.Drawing.Point(730, 532)
        Me.Button_630m.Name = "Button_630m"
        Me.Button_630m.Size = New System.Drawing.Size(48, 28)
        Me.Button_630m.TabIndex = 36
        Me.Button_630m.TabStop = False
        Me.Button_630m.Text = "630 m"
        Me.Button_630m.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownHeight = 442
        Me.ComboBox1.Enabled = False
        Me.ComboBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.IntegralHeight = False
        Me.ComboBox1.Items.AddRange(New Object() {"Aircell5", "Aircell7", "AircomPlus", "Ecoflex 10", "Ecoflex 15", "Ecoflex 15 Plus", "H155", "H500", "H1001", "H2000-Flex", "H2007", "K-02252-D", "Multiflex 141", "RG58/ALL", "RG58/CU", "RG58/U", "RG59/BU", "RG142", "RG174/U", "RG178", "RG188", "RG196", "RG213 FOAM", "RG213/U", "RG213/UBX", "RG214", "RG214/U", "RG223", "RG316", "RG316/U", "RG400", "RG400/U", "RG402", "RG405", "UT-85", "UT-141"})
        Me.ComboBox1.Location = New System.Drawing.Point(230, 418)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(102, 21)
        Me.ComboBox1.TabIndex = 38
        '
        'TextBox3
        '
        Me.TextBox3.Enabled = False
        Me.TextBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox3.Location = New System.Drawing.Point(126, 418)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(48, 20)
        Me.TextBox3.TabIndex = 39
        Me.TextBox3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label45
        '
        Me.Label45.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label45.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label45.Location = New System.Drawing.Point(338, 418)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(30, 20)
        Me.Label45.TabIndex = 40
        Me.Label45.Text = "Batt"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ProgressBar1
        '
        Me.ProgressBar1.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.ProgressBar1.ForeColor = System.Drawing.SystemColors.Desktop
        Me.ProgressBar1.Location = New System.Drawing.Point(365, 418)
        Me.ProgressBar1.MarqueeAnimationSpeed = 10
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(72, 20)
        Me.ProgressBar1.Step = 1
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar1.TabIndex = 41
        Me.ProgressBar1.Value = 30
        '
        'Button0
        '
        Me.Button0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button0.Location = New System.Drawing.Point(489, 418)
        Me.Button0.Name = "Button0"
        Me.Button0.Size = New System.Drawing.Size(70, 20)
        Me.Button0.TabIndex = 43
        Me.Button0.Text = "Memory Off"
        Me.Button0.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(559, 418)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(20, 20)
        Me.Button1.TabIndex = 44
        Me.Button1.Text = "1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(579, 418)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(20, 20)
        Me.Button2.TabIndex = 45
        Me.Button2.Text = "2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(599, 418)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(20, 20)
        Me.Button3.TabIndex = 46
        Me.Button3.Text = "3"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(679, 418)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(20, 20)
        Me.Button7.TabIndex = 50
        Me.Button7.Text = "7"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(659, 418)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(20, 20)
        Me.Button6.TabIndex = 49
        Me.Button6.Text = "6"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(639, 418)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(20, 20)
        Me.Button5.TabIndex = 48
        Me.Button5.Text = "5"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(619, 418)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(20, 20)
        Me.Button4.TabIndex = 47
        Me.Button4.Text = "4"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "csv"
        Me.SaveFileDialog1.Filter = "comma separated value|*.csv|Alle Dateien|*.*"
        Me.SaveFileDialog1.RestoreDirectory = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = ".csv-Dateien|*.csv|Alle Dateien|*.*"
        '
        'Timer4
        '
        Me.Timer4.Interval = 2000
        '
        'PrintDocument1
        '
        Me.PrintDocument1.DocumentName = "Kurvendatei"
        '
        'PrintDialog1
        '
        Me.PrintDialog1.AllowPrintToFile = False
        Me.PrintDialog1.UseEXDialog = True
        '
        'Timer5
        '
        '
        'Timer6
        '
        '
        'Label47
        '
        Me.Label47.BackColor = System.Drawing.SystemColors.Menu
        Me.Label47.Location = New System.Drawing.Point(366, 396)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(70, 18)
        Me.Label47.TabIndex = 51
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DateiMenuItem, Me.AnsichtMenuItem, Me.InfoMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(784, 24)
        Me.MenuStrip1.TabIndex = 52
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'DateiMenuItem
        '
        Me.DateiMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VerbindenMenuItem1, Me.SchnittstelleWaehlenMenuItem, Me.DateiEinlesenMenuItem, Me.KurveSpeichernMenuItem, Me.KurveSpeichernUnterMenuItem, Me.ToolStripSeparator1, Me.DruckenMenuItem, Me.ToolStripSeparator2, Me.BeendenMenuItem})
        Me.DateiMenuItem.Name = "DateiMenuItem"
        Me.DateiMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.DateiMenuItem.Text = "Datei"
        '
        'VerbindenMenuItem1
        '
        Me.VerbindenMenuItem1.Name = "VerbindenMenuItem1"
        Me.VerbindenMenuItem1.Size = New System.Drawing.Size(195, 22)
        Me.VerbindenMenuItem1.Text = "mit Gerät verbinden ..."
        '
        'SchnittstelleWaehlenMenuItem
        '
        Me.SchnittstelleWaehlenMenuItem.Name = "SchnittstelleWaehlenMenuItem"
        Me.SchnittstelleWaehlenMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.SchnittstelleWaehlenMenuItem.Text = "Schnittstelle wählen ..."
        '
        'DateiEinlesenMenuItem
        '
        Me.DateiEinlesenMenuItem.Name = "DateiEinlesenMenuItem"
        Me.DateiEinlesenMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.DateiEinlesenMenuItem.Text = "Datei einlesen ..."
        '
        'KurveSpeichernMenuItem
        '
        Me.KurveSpeichernMenuItem.Name = "KurveSpeichernMenuItem"
        Me.KurveSpeichernMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.KurveSpeichernMenuItem.Text = "Kurve speichern"
        '
        'KurveSpeichernUnterMenuItem
        '
        Me.KurveSpeichernUnterMenuItem.Name = "KurveSpeichernUnterMenuItem"
        Me.KurveSpeichernUnterMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.KurveSpeichernUnterMenuItem.Text = "Kurve speichern unter ..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(192, 6)
        '
        'DruckenMenuItem
        '
        Me.DruckenMenuItem.Name = "DruckenMenuItem"
        Me.DruckenMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.DruckenMenuItem.Text = "Drucken ..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(192, 6)
        '
        'BeendenMenuItem
        '
        Me.BeendenMenuItem.Name = "BeendenMenuItem"
        Me.BeendenMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.BeendenMenuItem.Text = "Beenden"
        '
        'AnsichtMenuItem
        '
        Me.AnsichtMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.WirkBlindwiderstandMenuItem, Me.BetragPhaseMenuItem, Me.StehwellenverhaeltnisMenuItem, Me.SmithDiagrammMenuItem, Me.ToolStripSeparator3, Me.VNA_LinMenuItem, Me.VNA_LogMenuItem})
        Me.AnsichtMenuItem.Name = "AnsichtMenuItem"
        Me.AnsichtMenuItem.Size = New System.Drawing.Size(54, 20)
        Me.AnsichtMenuItem.Text = "Ansicht"
        '
        'WirkBlindwiderstandMenuItem
        '
        Me.WirkBlindwiderstandMenuItem.Name = "WirkBlindwiderstandMenuItem"
        Me.WirkBlindwiderstandMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.WirkBlindwiderstandMenuItem.Text = "Wirk- && Blindwiderstand"
        '
        'BetragPhaseMenuItem
        '
        Me.BetragPhaseMenuItem.Name = "BetragPhaseMenuItem"
        Me.BetragPhaseMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.BetragPhaseMenuItem.Text = "Betrag && Phase"
        '
        'StehwellenverhaeltnisMenuItem
        '
        Me.StehwellenverhaeltnisMenuItem.Name = "StehwellenverhaeltnisMenuItem"
        Me.StehwellenverhaeltnisMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.StehwellenverhaeltnisMenuItem.Text = "Stehwellenverhältnis"
        '
        'SmithDiagrammMenuItem
        '
        Me.SmithDiagrammMenuItem.Name = "SmithDiagrammMenuItem"
        Me.SmithDiagrammMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.SmithDiagrammMenuItem.Text = "Smith-Diagramm"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(184, 6)
        '
        'VNA_LinMenuItem
        '
        Me.VNA_LinMenuItem.Name = "VNA_LinMenuItem"
        Me.VNA_LinMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.VNA_LinMenuItem.Text = "VNA - linear"
        '
        'VNA_LogMenuItem
        '
        Me.VNA_LogMenuItem.Name = "VNA_LogMenuItem"
        Me.VNA_LogMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.VNA_LogMenuItem.Text = "VNA - logarithmisch"
        '
        'InfoMenuItem
        '
        Me.InfoMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ÜberMenuItem})
        Me.InfoMenuItem.Name = "InfoMenuItem"
        Me.InfoMenuItem.Size = New System.Drawing.Size(39, 20)
        Me.InfoMenuItem.Text = "Info"
        '
        'ÜberMenuItem
        '
        Me.ÜberMenuItem.Name = "ÜberMenuItem"
        Me.ÜberMenuItem.Size = New System.Drawing.Size(111, 22)
        Me.ÜberMenuItem.Text = "über ..."
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.Label47)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button0)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Label45)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Button_630m)
        Me.Controls.Add(Me.Button_120m)
        Me.Controls.Add(Me.Button_60m)
        Me.Controls.Add(Me.Button_4m)
        Me.Controls.Add(Me.Button_80m)
        Me.Controls.Add(Me.Button_160m)
        Me.Controls.Add(Me.Button_2200m)
        Me.Controls.Add(Me.Button_20m)
        Me.Controls.Add(Me.Button_30m)
        Me.Controls.Add(Me.Button_40m)
        Me.Controls.Add(Me.Button_12m)
        Me.Controls.Add(Me.Button_15m)
        Me.Controls.Add(Me.Button_17m)
        Me.Controls.Add(Me.Button_10m)
        Me.Controls.Add(Me.Button_6m)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label46)
        Me.Controls.Add(Me.Label43)
        Me.Controls.Add(Me.Label44)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.Label42)
        Me.Controls.Add(Me.Label41)
        Me.Controls.Add(Me.Button_2m)
        Me.Controls.Add(Me.Markerbox4)
        Me.Controls.Add(Me.Markerbox3)
        Me.Controls.Add(Me.Markerbox2)
        Me.Controls.Add(Me.Markerbox1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Name = "Form1"
        Me.Text = "Form1"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Markerbox4.ResumeLayout(False)
        Me.Markerbox3.ResumeLayout(False)
        Me.Markerbox2.ResumeLayout(False)
        Me.Markerbox1.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
