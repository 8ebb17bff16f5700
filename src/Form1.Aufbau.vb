' Sets up the main window and arranges its controls for two chart layouts. On load it centers the
' window and derives a zoom factor from the form width. It also saves the designer sizes of
' buttons, labels and text boxes, reads settings from the registry, detects a decimal comma, fills
' the measurement arrays and fixed scale tables, and starts Timer1 for the first paint.
' Platzierungen recomputes every position from the client size: a Cartesian chart with control
' rows below it, or a Smith chart with control columns at the right. It then stores the chart
' geometry in shared fields, rescales the four marker scroll bars, derives the SWR grid lines and
' redraws. Raender3D draws a bevelled frame on Grafik, and MarkerboxLabels sets the marker box
' captions for the operating mode.
Imports System.Math
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.IO.Ports

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs once at load and assigns every shared value that later layout and drawing code reads.
    ''' Platzierungen relies on the reference sizes, the zoom factor and Grafik set here.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        PaintFlag = False
        ' Grafik draws on the form's surface; it is used here to measure text and later by
        ' Raender3D to draw.
        Grafik = Me.CreateGraphics()
        Me.WindowState = FormWindowState.Normal
        ' Centers the window in the primary working area; the Double result is rounded when
        ' assigned to the Integer Left and Top.
        Me.Left = 0.5 * (System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width - Me.Width)
        Me.Top = 0.5 * (System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height - Me.Height)

        ' Startbreite wird als Referenz verwendet
        Dim M As Integer = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width ' Monitorbreite
        ' Every proportional spacing is scaled by this factor. A form 990 pixels wide gives 1.25,
        ' so xFreiKarth becomes 125 and yFreiKarth 275.
        FormZoomFaktor = Me.Width / 792   'ursprüngliche Designbreite
        xFreiKarth = 100 * FormZoomFaktor
        yFreiKarth = 220 * FormZoomFaktor
        '  Kopie der ButtonHöhe/Breiten
        ButtonHoeheK = Button_2m.Height
        ' The K values are the designer sizes used by the Cartesian layout, the S values those
        ' used by the Smith layout; a 28-pixel-high button gets 24 in Smith mode. They are
        ' captured once, so switching layouts repeatedly never lets sizes drift.
        ButtonHoeheS = 0.857143 * Button_2m.Height
        ButtonBreiteK = Button_2m.Width
        ButtonBreiteS = 1.08333 * Button_2m.Width
        LabelBreiteK = Label41.Width
        LabelBreiteS = 0.7142857 * Label41.Width
        TextboxBreiteK1 = TextBox1.Width
        TextboxBreiteS = 1.089285714 * TextBox1.Width
        TextboxBreiteK2 = TextBox3.Width
        ' Label47 starts red and hidden; Platzierungen places it one pixel inside ProgressBar1.
        Label47.BackColor = Color.Red
        Label47.Hide()

        Me.Text = MsgboxTitel
        ' RegKey
        RegKey = Registry.CurrentUser.OpenSubKey(Schluessel)
        ' OpenSubKey returns Nothing when the key does not exist yet, so the key is created on
        ' first start and the GetValue defaults below apply.
        If RegKey Is Nothing Then
            RegKey = Registry.CurrentUser.CreateSubKey(Schluessel)
        End If

        ' Werte auslesen
        Darstellungsart = RegKey.GetValue("Darstellungsart", 0)
        ' Missing values fall back to display mode 0 and to an empty port name and project path.
        PortName = RegKey.GetValue("PortName", "")

        Projektpfad = RegKey.GetValue("Projektpfad", "")

        ' Test, ob . oder , Komma
        Dim d As Double
        d = 0.0
        Try
            ' Under a culture whose decimal separator is the comma this yields 1.23. Otherwise the
            ' comma is taken as a group separator, or the conversion throws and d stays 0, so
            ' Dezimalkomma is set only when the comma is the decimal mark; it is never reset to
            ' False here.
            d = CDbl("1,23")
        Catch

        End Try
        If d = 1.23 Then Dezimalkomma = True
        Timer5.Interval = 200
        ' Lines received on SerialPort1 end with a carriage return alone.
        SerialPort1.NewLine = vbCr ' CR
        ComboBox1.SelectedIndex = 0
        BedienelementeStatus(0) ' macht Oberfläche unwirksam
        ' The width and height of one digit in Font10 serve as the character cell for text
        ' placement. dxF10div2 uses integer division, and dytop adds 8 pixels to the line height.
        dxF10 = Grafik.MeasureString("8", Font10).Width
        dxF10div2 = dxF10 \ 2
        dyF10 = Grafik.MeasureString("8", Font10).Height
        dytop = dyF10 + 8

        ' Messwerte initialisieren
        For I = 0 To MaxPoint
            ' Every index from 0 to MaxPoint is filled, so the arrays need at least MaxPoint + 1
            ' entries; all values except the phases start non-zero, with SWR at 1.
            Wirkwiderstand(I) = 0.1
            Blindwiderstand(I) = 0.1
            Scheinwiderstand(I) = 0.1F
            Phase(I) = 0.0F
            SWR(I) = 1.0F
            Amplitude(I) = 0.0001
            VNAPhase(I) = 0.0
        Next I

        ' Thirteen steps in a 1-2-5 sequence from 1 to 10000.
        RLine(0) = 1
        RLine(1) = 2
        RLine(2) = 5
        RLine(3) = 10
        RLine(4) = 20
        RLine(5) = 50
        RLine(6) = 100
        RLine(7) = 200
        RLine(8) = 500
        RLine(9) = 1000
        RLine(10) = 2000
        RLine(11) = 5000
        RLine(12) = 10000

        '   SWR Punkte
        SWRTab(0) = Format(1.0#, "0.0")
        ' The entries are stored as text formatted in the current culture, and Platzierungen
        ' converts them back with the same culture, so each round trip gives the same number. Only
        ' this entry keeps two decimals.
        SWRTab(1) = Format(1.15, "0.00")
        SWRTab(2) = Format(1.3, "0.0")
        SWRTab(3) = Format(1.5, "0.0")
        SWRTab(4) = Format(1.7, "0.0")
        SWRTab(5) = Format(2.0#, "0.0")
        SWRTab(6) = Format(2.4, "0.0")
        SWRTab(7) = Format(3.0#, "0.0")
        SWRTab(8) = Format(4.0#, "0.0")
        SWRTab(9) = Format(6.0#, "0.0")
        SWRTab(10) = "10"
        SWRTab(11) = "15"
        SWRTab(12) = "24"
        SWRTab(13) = "40"
        SWRTab(14) = "100"
        SWRTab(15) = "1000"

        'R1 in Ohm
        R1(0) = 5.0
        R1(1) = 12.5
        R1(2) = 25.0
        R1(3) = 50.0
        R1(4) = 100.0
        R1(5) = 200.0
        R1(6) = 400.0
        R1(7) = 1000.0

        ' X1 receives the same eight values as R1.
        X1(0) = 5.0
        X1(1) = 12.5
        X1(2) = 25.0
        X1(3) = 50.0
        X1(4) = 100.0
        X1(5) = 200.0
        X1(6) = 400.0
        X1(7) = 1000.0

        ' Only indexes 1 to 4 of xMalt are set here.
        xMalt(1) = 50
        xMalt(2) = 100
        xMalt(3) = 150
        xMalt(4) = 200

        ' The flag is set before Timer1 starts, so the first tick, handled with FIRSTPAINT, finds
        ' the form ready; ticks follow every 50 ms.
        initialisiert = True
        Timer1Zeiger = FIRSTPAINT
        Timer1.Interval = 50
        Timer1.Start()

    End Sub

    ''' <summary>
    ''' Recomputes all control positions and the chart geometry from the current client size and
    ''' Darstellungsart. Shared fields such as xLinks, xRechts, yOben, yUnten, Smith_r and SWRLine
    ''' hold the result for the drawing code, and GrafikAktualisieren redraws at the end.
    ''' </summary>
    Private Sub Platzierungen()

        Dim dx As Int32
        Dim dy As Int32
        Dim DeltaR As Double

        Dim DeltaPhi As Double
        Dim Wert As Double
        Dim Delta As Double
        Dim delt As Int32
        ' While minimized nothing is moved, so the last layout stays in place.
        If WindowState <> FormWindowState.Minimized Then


            Randli = 3 ' Linker Displayrand
            Randre = ClientSize.Width - 4 ' Rechter Displayrand
            Randob = MenuStrip1.Height + 3  ' Oberer Displayrand
            Randun = ClientSize.Height - 4   ' Unterer Displayrand

            If Darstellungsart <> SMITHCHART Then
                ' With client width 1000 and xFreiKarth 100: Randli 3, Randre 996, xLaenge 793,
                ' xMitte 499, xLinks 103, xRechts 896. The chart top is fixed at 64 times the zoom
                ' factor, so yUnten depends on the height left after yFreiKarth.
                xLaenge = Randre - Randli - xFreiKarth
                yLaenge = Randun - Randob - yFreiKarth
                yPhiDelta = yLaenge - 6
                xMitte = (Randli + Randre) \ 2
                yMitte = (Randob + Randun) \ 2 - CInt(56 * FormZoomFaktor)
                xLinks = xMitte - xLaenge \ 2
                xRechts = xLinks + xLaenge
                yOben = 64 * FormZoomFaktor
                yUnten = yOben + yLaenge

                ' Centers ListBox1 inside the plot area.
                ListBox1.Left = xLinks + (xRechts - xLinks - ListBox1.Width) \ 2
                ListBox1.Top = yOben + (yUnten - yOben - ListBox1.Height) \ 2

                ' Button  Breit/Höhe wiederherstellen
                Button_2m.Height = ButtonHoeheK
                ' Restores the reference sizes from Form1_Load, undoing the smaller Smith sizes.
                ' The widths must be set before the positions below, which are derived from
                ' Button_2m.Width.
                Button_4m.Height = ButtonHoeheK
                Button_6m.Height = ButtonHoeheK
                Button_10m.Height = ButtonHoeheK
                Button_12m.Height = ButtonHoeheK
                Button_15m.Height = ButtonHoeheK
                Button_17m.Height = ButtonHoeheK
                Button_20m.Height = ButtonHoeheK
                Button_30m.Height = ButtonHoeheK
                Button_40m.Height = ButtonHoeheK
                Button_60m.Height = ButtonHoeheK
                Button_80m.Height = ButtonHoeheK
                Button_120m.Height = ButtonHoeheK
                Button_160m.Height = ButtonHoeheK
                Button_630m.Height = ButtonHoeheK
                Button_2200m.Height = ButtonHoeheK
                ' Breite
                Button_2m.Width = ButtonBreiteK
                Button_4m.Width = ButtonBreiteK
                Button_6m.Width = ButtonBreiteK
                Button_10m.Width = ButtonBreiteK
                Button_12m.Width = ButtonBreiteK
                Button_15m.Width = ButtonBreiteK
                Button_17m.Width = ButtonBreiteK
                Button_20m.Width = ButtonBreiteK
                Button_30m.Width = ButtonBreiteK
                Button_40m.Width = ButtonBreiteK
                Button_60m.Width = ButtonBreiteK
                Button_80m.Width = ButtonBreiteK
                Button_120m.Width = ButtonBreiteK
                Button_160m.Width = ButtonBreiteK
                Button_630m.Width = ButtonBreiteK
                Button_2200m.Width = ButtonBreiteK
                Button_2200m.Text = "2200m"

                '   Labels  (Höhe unverändert)
                Label41.Width = LabelBreiteK
                Label42.Width = LabelBreiteK
                Label43.Width = LabelBreiteS

                '   TextBox (Höhe unverändert)
                TextBox1.Width = TextboxBreiteK1
                TextBox2.Width = TextboxBreiteK1
                TextBox3.Width = TextboxBreiteK2

                '   obere Zeile
                dx = 4 * Markerbox1.Width - 6 + 4 * Button_2m.Width
                ' Spreads the spare width into six equal gaps, before each of the four marker
                ' boxes, before the button block and after it; neighbouring boxes overlap by 2
                ' pixels. Usable width 993, box width 180 and button width 40 give dx 874 and
                ' Delta about 19.8.
                Delta = (Randre - Randli - dx) / 6
                Markerbox1.Left = Randli + CInt(Delta)
                Markerbox2.Left = Randli + Markerbox1.Width - 2 + CInt(2 * Delta)
                Markerbox3.Left = Randli + 2 * Markerbox1.Width - 4 + CInt(3 * Delta)
                Markerbox4.Left = Randli + 3 * Markerbox1.Width - 6 + CInt(4 * Delta)
                Button_2m.Left = Randli + 4 * Markerbox1.Width - 6 + CInt(5 * Delta)
                ' The band buttons form a 4 by 4 grid whose columns start at Button_2m, Button_6m,
                ' Button_10m and Button_12m.
                Button_15m.Left = Button_2m.Left
                Button_40m.Left = Button_2m.Left
                Button_4m.Left = Button_2m.Left
                Button_6m.Left = Button_2m.Left + Button_2m.Width
                Button_17m.Left = Button_6m.Left
                Button_80m.Left = Button_6m.Left
                Button_60m.Left = Button_6m.Left
                Button_10m.Left = Button_6m.Left + Button_6m.Width
                Button_20m.Left = Button_10m.Left
                Button_160m.Left = Button_10m.Left
                Button_120m.Left = Button_10m.Left
                Button_12m.Left = Button_10m.Left + Button_10m.Width
                Button_30m.Left = Button_12m.Left
                Button_2200m.Left = Button_12m.Left
                Button_630m.Left = Button_12m.Left

                ' The gap under the marker boxes follows Delta but stays between 0 and 3 pixels; a
                ' negative Delta, from a window that is too narrow, leaves no gap.
                If Delta < 3 Then
                    delt = Delta
                    If delt < 0 Then delt = 0
                Else
                    delt = 3
                End If

                Markerbox1.Top = Randun - Markerbox1.Height - delt
                Markerbox2.Top = Markerbox1.Top
                Markerbox3.Top = Markerbox2.Top
                Markerbox4.Top = Markerbox3.Top

                '   untere Zeile
                dx = TextBox1.Width + Label43.Width + TextBox3.Width + Label44.Width + ComboBox1.Width + Label45.Width + ProgressBar1.Width + Label46.Width + Button0.Width + 7 * Button1.Width - 4
                ' Backslash is integer division, so Delta is a whole number of pixels shared out
                ' into the five gaps of the row beneath the plot.
                Delta = (xRechts - xLinks - dx) \ 5
                ' TextBox1 and TextBox2 are centered under the left and right ends of the plot,
                ' with Label41 and Label42 one row below them.
                TextBox1.Left = xLinks - TextBox1.Width \ 2
                Label41.Left = TextBox1.Left
                TextBox2.Left = xRechts - TextBox2.Width \ 2
                Label42.Left = TextBox2.Left
                Label43.Left = xLinks + CInt(0.5 * TextBox1.Width + Delta)
                ' Each label and the control it describes overlap by one pixel, as do ProgressBar1
                ' and Label46.
                TextBox3.Left = Label43.Left + Label43.Width - 1
                Label44.Left = xLinks + CInt(0.5 * TextBox1.Width + Label43.Width + TextBox3.Width + 2 * Delta)
                ComboBox1.Left = Label44.Left + Label44.Width - 1
                Label45.Left = xLinks + CInt(0.5 * TextBox1.Width + Label43.Width + TextBox3.Width + Label44.Width + ComboBox1.Width + 3 * Delta)
                ProgressBar1.Left = Label45.Left + Label45.Width - 1
                Label47.Left = ProgressBar1.Left + 1
                Label46.Left = ProgressBar1.Left + ProgressBar1.Width - 1
                Button0.Left = xLinks + CInt(0.5 * TextBox1.Width + Label43.Width + TextBox3.Width + Label44.Width + ComboBox1.Width + Label45.Width + ProgressBar1.Width + Label46.Width + 4 * Delta)
                ' Button0 ends up Delta to the right of Label46; Button1 to Button7 follow without
                ' gaps.
                Button0.Left = Label46.Left + Label46.Width + CInt(Delta)
                Button1.Left = Button0.Left + Button0.Width
                Button2.Left = Button1.Left + Button1.Width
                Button3.Left = Button2.Left + Button2.Width
                Button4.Left = Button3.Left + Button3.Width
                Button5.Left = Button4.Left + Button4.Width
                Button6.Left = Button5.Left + Button5.Width
                Button7.Left = Button6.Left + Button6.Width

                ' Every control of the lower rows takes its vertical position from TextBox1, which
                ' sits 8 zoomed pixels below the plot.
                TextBox1.Top = yUnten + CInt(8 * FormZoomFaktor)
                TextBox2.Top = TextBox1.Top
                Label41.Top = TextBox1.Top + TextBox1.Height
                Label42.Top = Label41.Top
                Label43.Top = Label41.Top
                TextBox3.Top = Label41.Top
                Label44.Top = Label41.Top
                ComboBox1.Top = Label41.Top
                Label45.Top = Label41.Top
                ProgressBar1.Top = Label41.Top
                Label47.Top = ProgressBar1.Top + 1
                Label46.Top = Label41.Top
                Button0.Top = Label41.Top
                Button1.Top = Label41.Top
                Button2.Top = Label41.Top
                Button3.Top = Label41.Top
                Button4.Top = Label41.Top
                Button5.Top = Label41.Top
                Button6.Top = Label41.Top
                Button7.Top = Label41.Top

                ' Button 2m...30 m
                Button_2m.Top = Markerbox4.Top + Markerbox4.Height - 4 * Button_2m.Height
                ' Button_2m sits four button heights above the bottom of Markerbox4, so the four
                ' stacked rows end flush with the marker boxes.
                Button_6m.Top = Button_2m.Top
                Button_10m.Top = Button_2m.Top
                Button_12m.Top = Button_2m.Top
                Button_15m.Top = Button_2m.Top + Button_2m.Height
                Button_17m.Top = Button_15m.Top
                Button_20m.Top = Button_15m.Top
                Button_30m.Top = Button_15m.Top

                Button_40m.Top = Button_15m.Top + Button_15m.Height
                Button_80m.Top = Button_40m.Top
                Button_160m.Top = Button_40m.Top
                Button_2200m.Top = Button_40m.Top
                Button_4m.Top = Button_40m.Top + Button_40m.Height
                Button_60m.Top = Button_4m.Top
                Button_120m.Top = Button_4m.Top
                Button_630m.Top = Button_4m.Top
                '   Labels Reell/Blind...
                Label44.Show()
                Label46.Show()

                ' A scroll bar throws when Value exceeds Maximum. When the range shrinks, Value is
                ' set while the old, larger Maximum still allows it; when it grows, Maximum is
                ' raised first. Both orders assume each MarkerRel lies between 0 and 1, which
                ' keeps every marker at the same relative position.
                If xLaenge < HScrollBar1.Maximum Then
                    ' beide Werte anpassen
                    HScrollBar1.Value = Marker1Rel * xLaenge
                    HScrollBar2.Value = Marker2Rel * xLaenge
                    HScrollBar3.Value = Marker3Rel * xLaenge
                    HScrollBar4.Value = Marker4Rel * xLaenge

                    HScrollBar1.Maximum = xLaenge
                    HScrollBar2.Maximum = xLaenge
                    HScrollBar3.Maximum = xLaenge
                    HScrollBar4.Maximum = xLaenge
                Else
                    ' Max Werte vorab anpassen
                    HScrollBar1.Maximum = xLaenge
                    HScrollBar2.Maximum = xLaenge
                    HScrollBar3.Maximum = xLaenge
                    HScrollBar4.Maximum = xLaenge


                    HScrollBar1.Value = Marker1Rel * xLaenge
                    HScrollBar2.Value = Marker2Rel * xLaenge
                    HScrollBar3.Value = Marker3Rel * xLaenge
                    HScrollBar4.Value = Marker4Rel * xLaenge
                End If
            Else
                '   Smith
                xMitte = (Randli + Randre) \ 2 - CInt(44 * FormZoomFaktor)
                ' xMitte, set just above, is moved left by 44 zoomed pixels to leave room for the
                ' button columns at the right edge.
                yMitte = (Randob + Randun) \ 2
                xFreiSmith = 250 * FormZoomFaktor
                yFreiSmith = 40 * FormZoomFaktor
                ' The marker boxes sit in the window corners, 1 and 2 at the top, 3 and 4 at the
                ' bottom.
                Markerbox1.Left = Randli
                Markerbox3.Left = Randli
                Markerbox2.Left = Randre - Markerbox2.Width
                Markerbox4.Left = Randre - Markerbox4.Width
                Markerbox1.Top = Randob
                Markerbox3.Top = Randun - Markerbox2.Height
                Markerbox2.Top = Randob
                Markerbox4.Top = Randun - Markerbox4.Height

                ' The first radius is the distance from the center to the inner corner of
                ' Markerbox1, minus one, with negative parts clamped to zero.
                dx = xMitte - Randli - Markerbox1.Width
                If dx < 0 Then dx = 0
                dy = yMitte - Markerbox1.Top - Markerbox1.Height
                If dy < 0 Then dy = 0
                Smith_r = CInt(Sqrt(dx ^ 2 + dy ^ 2)) - 1

                ' The radius is then limited by the distance to the left and top edges less half
                ' of yFreiSmith. With xMitte 400, yMitte 300, Randli 3, Randob 27 and a 180 by 100
                ' box, the first radius is 277; the limits 377 and 253 cut it to 253, so Smith_D
                ' is 506.
                dx = xMitte - Randli - CInt(0.5 * yFreiSmith)
                dy = yMitte - Randob - CInt(0.5 * yFreiSmith)
                If Smith_r > dx Then Smith_r = dx
                If Smith_r > dy Then Smith_r = dy

                Smith_D = 2 * Smith_r
                ' ListBox1 is centered on the chart.
                ListBox1.Left = xMitte - ListBox1.Width \ 2
                ListBox1.Top = yMitte - ListBox1.Height \ 2

                ' Button  Breit/Höhe verkleinern
                Button_2m.Height = ButtonHoeheS
                ' These are the smaller sizes saved in Form1_Load for the two-column layout; the
                ' widths must be set before the positions below use them.
                Button_4m.Height = ButtonHoeheS
                Button_6m.Height = ButtonHoeheS
                Button_10m.Height = ButtonHoeheS
                Button_12m.Height = ButtonHoeheS
                Button_15m.Height = ButtonHoeheS
                Button_17m.Height = ButtonHoeheS
                Button_20m.Height = ButtonHoeheS
                Button_30m.Height = ButtonHoeheS
                Button_40m.Height = ButtonHoeheS
                Button_60m.Height = ButtonHoeheS
                Button_80m.Height = ButtonHoeheS
                Button_120m.Height = ButtonHoeheS
                Button_160m.Height = ButtonHoeheS
                Button_630m.Height = ButtonHoeheS
                Button_2200m.Height = ButtonHoeheS
                ' Breite
                Button_2m.Width = ButtonBreiteS
                Button_4m.Width = ButtonBreiteS
                Button_6m.Width = ButtonBreiteS
                Button_10m.Width = ButtonBreiteS
                Button_12m.Width = ButtonBreiteS
                Button_15m.Width = ButtonBreiteS
                Button_17m.Width = ButtonBreiteS
                Button_20m.Width = ButtonBreiteS
                Button_30m.Width = ButtonBreiteS
                Button_40m.Width = ButtonBreiteS
                Button_60m.Width = ButtonBreiteS
                Button_80m.Width = ButtonBreiteS
                Button_120m.Width = ButtonBreiteS
                Button_160m.Width = ButtonBreiteS
                Button_630m.Width = ButtonBreiteS
                Button_2200m.Width = ButtonBreiteS
                Button_2200m.Text = "2200 m"

                '   Labels  (Höhe unverändert)
                Label41.Width = LabelBreiteS
                Label42.Width = LabelBreiteS
                Label43.Width = LabelBreiteS

                '   TextBox (Höhe unverändert)
                TextBox1.Width = TextboxBreiteS
                TextBox2.Width = TextboxBreiteS
                TextBox3.Width = TextboxBreiteS

                ' Two columns of eight buttons sit at the right edge, Button_2m to Button_30m on
                ' the left and Button_40m to Button_630m on the right.
                Button_2m.Left = Randre - Button_2m.Width - Button_40m.Width
                Button_6m.Left = Button_2m.Left
                Button_10m.Left = Button_2m.Left
                Button_12m.Left = Button_2m.Left
                Button_15m.Left = Button_2m.Left
                Button_17m.Left = Button_2m.Left
                Button_20m.Left = Button_2m.Left
                Button_30m.Left = Button_2m.Left

                Button_40m.Left = Button_2m.Left + Button_2m.Width
                Button_80m.Left = Button_40m.Left
                Button_160m.Left = Button_40m.Left
                Button_2200m.Left = Button_40m.Left
                Button_4m.Left = Button_40m.Left
                Button_60m.Left = Button_40m.Left
                Button_120m.Left = Button_40m.Left
                Button_630m.Left = Button_40m.Left

                ' dy is the height of the whole right-hand stack: two marker boxes, eight button
                ' rows plus one pixel, four label rows and the combo box. Half of the leftover,
                ' DeltaR, goes above the buttons, below Markerbox2.
                dy = 2 * Markerbox1.Height + 8 * ButtonHoeheS + 1 + 4 * Label41.Height + ComboBox1.Height
                ' relativiert nur die Button Umgebung nach oben
                DeltaR = (Randun - Randob - dy) / 2
                Button_2m.Top = Randob + Markerbox2.Height + CInt(DeltaR)
                Button_6m.Top = Button_2m.Top + Button_2m.Height
                Button_10m.Top = Button_6m.Top + Button_6m.Height
                Button_12m.Top = Button_10m.Top + Button_10m.Height
                Button_15m.Top = Button_12m.Top + Button_12m.Height
                Button_17m.Top = Button_15m.Top + Button_15m.Height
                Button_20m.Top = Button_17m.Top + Button_17m.Height
                Button_30m.Top = Button_20m.Top + Button_20m.Height
                Button_40m.Top = Button_2m.Top
                Button_80m.Top = Button_6m.Top
                Button_160m.Top = Button_10m.Top
                Button_2200m.Top = Button_12m.Top
                Button_4m.Top = Button_15m.Top
                Button_60m.Top = Button_17m.Top
                Button_120m.Top = Button_20m.Top
                Button_630m.Top = Button_30m.Top

                ' Labels and text boxes are stacked one row each under the button columns, each
                ' text box to the right of its label; ComboBox1 takes the place of the hidden
                ' Label44.
                Label41.Left = Button_30m.Left
                TextBox1.Left = Label41.Left + Label41.Width + 1
                Label42.Left = Label41.Left
                TextBox2.Left = TextBox1.Left
                Label43.Left = Label41.Left
                TextBox3.Left = TextBox1.Left
                Label44.Left = Label41.Left
                ComboBox1.Left = Label44.Left
                Label45.Left = Label41.Left
                ProgressBar1.Left = Label45.Left + Label45.Width
                Label47.Left = ProgressBar1.Left + 1
                Label41.Top = Button_30m.Top + Button_30m.Height + 1
                TextBox1.Top = Label41.Top
                Label42.Top = Label41.Top + Label41.Height
                TextBox2.Top = Label42.Top
                Label43.Top = Label42.Top + Label42.Height
                TextBox3.Top = Label43.Top
                Label44.Top = Label43.Top + Label43.Height
                ComboBox1.Top = Label44.Top
                Label45.Top = Label44.Top + Label44.Height
                ProgressBar1.Top = Label45.Top
                Label47.Top = ProgressBar1.Top + 1

                ' Button0 to Button7 are right-aligned on the bottom edge, ending one Markerbox4
                ' width from the right so they stay left of Markerbox4. Buttons from Button2 on
                ' are spaced by Button1.Width.
                dx = Markerbox4.Width + Button0.Width + 7 * Button1.Width
                Button0.Left = Randre - dx
                Button1.Left = Button0.Left + Button0.Width
                Button2.Left = Button1.Left + Button1.Width
                Button3.Left = Button2.Left + Button1.Width
                Button4.Left = Button3.Left + Button1.Width
                Button5.Left = Button4.Left + Button1.Width
                Button6.Left = Button5.Left + Button1.Width
                Button7.Left = Button6.Left + Button1.Width
                Button0.Top = Randun - Button0.Height
                Button1.Top = Button0.Top
                Button2.Top = Button0.Top
                Button3.Top = Button0.Top
                Button4.Top = Button0.Top
                Button5.Top = Button0.Top
                Button6.Top = Button0.Top
                Button7.Top = Button0.Top
                '   Labels Reell/Blind...
                Label44.Hide()
                Label46.Hide()
                ' The same ordering rule as in the Cartesian branch applies, but the range is
                ' MaxPoint instead of the plot width.
                If MaxPoint <= HScrollBar1.Maximum Then
                    ' beide Werte anpassen
                    HScrollBar1.Value = Marker1Rel * MaxPoint
                    HScrollBar2.Value = Marker2Rel * MaxPoint
                    HScrollBar3.Value = Marker3Rel * MaxPoint
                    HScrollBar4.Value = Marker4Rel * MaxPoint

                    HScrollBar1.Maximum = MaxPoint
                    HScrollBar2.Maximum = MaxPoint
                    HScrollBar3.Maximum = MaxPoint
                    HScrollBar4.Maximum = MaxPoint
                Else
                    ' Max Werte vorab anpassen
                    HScrollBar1.Maximum = MaxPoint
                    HScrollBar2.Maximum = MaxPoint
                    HScrollBar3.Maximum = MaxPoint
                    HScrollBar4.Maximum = MaxPoint


                    HScrollBar1.Value = Marker1Rel * MaxPoint
                    HScrollBar2.Value = Marker2Rel * MaxPoint
                    HScrollBar3.Value = Marker3Rel * MaxPoint
                    HScrollBar4.Value = Marker4Rel * MaxPoint
                End If

            End If
            ' PhiScale maps π radians onto yLaenge pixels, so 400 pixels give about 127 per
            ' radian. In Smith mode this method does not set yLaenge and yUnten, so they keep
            ' their earlier values.
            PhiScale = yLaenge / PI
            SWRScale = yLaenge
            For I = 0 To 15
                ' Converts the culture-formatted text back to Double; the reflection coefficient
                ' (s - 1) / (s + 1) places each SWR line. s = 3 gives 0.5, so that line sits half
                ' of yLaenge above yUnten; s = 1 lies on yUnten.
                Wert = SWRTab(I)
                DeltaPhi = (Wert - 1) / (Wert + 1)  ' liefert rI
                SWRLine(I) = yUnten - CInt(DeltaPhi * SWRScale)
            Next
            GrafikAktualisieren()

        End If
    End Sub

    ''' <summary>
    ''' Draws a three-pixel frame just outside the rectangle li, ob, re, un, each ring one pixel
    ''' further out. The top and left edges use one set of pens and the bottom and right edges
    ''' another, so opposite sides contrast.
    ''' </summary>
    Private Sub Raender3D(li As Int32, ob As Int32, re As Int32, un As Int32)
        Grafik.DrawLine(StiftGrau65, re + 1, ob - 1, li - 1, ob - 1)
        Grafik.DrawLine(StiftGrau65, li - 1, ob - 1, li - 1, un + 1)
        Grafik.DrawLine(StiftGrau50, re + 2, ob - 2, li - 2, ob - 2)
        Grafik.DrawLine(StiftGrau50, li - 2, ob - 2, li - 2, un + 2)
        Grafik.DrawLine(StiftGrau35, re + 3, ob - 3, li - 3, ob - 3)
        Grafik.DrawLine(StiftGrau35, li - 3, ob - 3, li - 3, un + 3)

        Grafik.DrawLine(Stiftweiss, li - 1, un + 1, re + 1, un + 1)
        Grafik.DrawLine(Stiftweiss, re + 1, ob - 1, re + 1, un + 1)
        Grafik.DrawLine(StiftGrau10, li - 2, un + 2, re + 2, un + 2)
        Grafik.DrawLine(StiftGrau10, re + 2, ob - 2, re + 2, un + 2)
        Grafik.DrawLine(StiftGrau20, li - 3, un + 3, re + 3, un + 3)
        Grafik.DrawLine(StiftGrau20, re + 3, ob - 3, re + 3, un + 3)
    End Sub

    ''' <summary>
    ''' Sets the four captions of each of the four marker boxes for the operating mode; for any
    ''' Betriebsart other than ZWEIPOL or VIERPOL the texts stay as they were.
    ''' </summary>
    Private Sub MarkerboxLabels()
        If Betriebsart = ZWEIPOL Then
            Label2.Text = "Reell:"
            Label3.Text = "Blind:"
            Label4.Text = "Phase:"
            Label5.Text = "SWR:"
            Label12.Text = "Reell:"
            Label13.Text = "Blind:"
            Label14.Text = "Phase:"
            Label15.Text = "SWR:"

            Label22.Text = "Reell:"
            Label23.Text = "Blind:"
            Label24.Text = "Phase:"
            Label25.Text = "SWR:"
            Label32.Text = "Reell:"
            Label33.Text = "Blind:"
            Label34.Text = "Phase:"
            Label35.Text = "SWR:"
        ElseIf Betriebsart = VIERPOL Then
            ' In VIERPOL mode the third and fourth captions both read Phase.
            Label2.Text = "Amplitude"
            Label3.Text = "Pegel:"
            Label4.Text = "Phase:"
            Label5.Text = "Phase:"


            Label12.Text = "Amplitude"
            Label13.Text = "Pegel:"
            Label14.Text = "Phase:"
            Label15.Text = "Phase:"


            Label22.Text = "Amplitude"
            Label23.Text = "Pegel:"
            Label24.Text = "Phase:"
            Label25.Text = "Phase:"

            Label32.Text = "Amplitude"
            Label33.Text = "Pegel:"
            Label34.Text = "Phase:"
            Label35.Text = "Phase:"
        End If
    End Sub

End Class
