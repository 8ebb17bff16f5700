Imports System.Math
Imports Microsoft.Win32

<Collection("Programm")>
Public Class EinstellungenTests

    <Fact>
    Public Sub StartfrequenzWirdGesendet()
        Dim F = Geraet.Verbinden()
        Auf(Sub() Eingeben(F.TextBox1, "3.5M"))
        Geraet.NaechsterSatz(F, 2)
        Auf(Sub()
                ' 3.5M is read as 3,500,000 Hz and shown back with three decimals; point 0 equals
                ' the start, since start·(stop/start)^0 = start.
                Assert.Equal(3500000, F.fStart)
                Assert.Equal("3.500M", F.TextBox1.Text)
                Assert.Equal(3500000, F.Frequenz(0))
            End Sub)
    End Sub

    <Fact>
    Public Sub ZuNiedrigeStartfrequenzFragtUndSendetMindestwert()
        Dim F = Geraet.Verbinden()
        ' An empty box cannot be read, counts as too low and, answered No, keeps the start.
        Dim Leer = MeldungBeantworten(Sub() Eingeben(F.TextBox1, ""), DialogResult.No)
        Assert.StartsWith("Kann Eingabe nicht lesen.", Leer)
        Assert.EndsWith("Wert zu niedrig!" & vbCrLf & "Auf Mindestwert einstellen?", Leer)
        Auf(Sub() Assert.Equal("1000.000k", F.TextBox1.Text))
        ' 40 kHz is below the minimum; answered Yes, the box takes the minimum of 50 kHz, and it
        ' must still read so after two sweeps.
        Dim Meldung = MeldungBeantworten(Sub() Eingeben(F.TextBox1, "40k"), DialogResult.Yes)
        Assert.Equal("Wert zu niedrig!" & vbCrLf & "Auf Mindestwert einstellen?", Meldung)
        Geraet.NaechsterSatz(F, 2)
        Auf(Sub() Assert.Equal("50.000k", F.TextBox1.Text))
    End Sub

    <Fact>
    Public Sub StoppfrequenzWirdGesendetZuHoheNichtOhneZustimmung()
        Dim F = Geraet.Verbinden()
        Dim Meldung = MeldungBeantworten(Sub() Eingeben(F.TextBox2, "200M"), DialogResult.No)
        Assert.Equal("Wert zu hoch!" & vbCrLf & "Auf Höchstwert einstellen?", Meldung)
        Auf(Sub() Assert.Equal("30.000M", F.TextBox2.Text))
        ' Unlike the start box, an empty stop box offers the start frequency instead of a minimum;
        ' No leaves 30.000M.
        Dim Leer = MeldungBeantworten(Sub() Eingeben(F.TextBox2, ""), DialogResult.No)
        Assert.StartsWith("Kann Eingabe nicht lesen.", Leer)
        Assert.EndsWith("Wert zu niedrig!" & vbCrLf & "Auf Startfrequenz einstellen?", Leer)
        Auf(Sub() Assert.Equal("30.000M", F.TextBox2.Text))
        Auf(Sub() Eingeben(F.TextBox2, "10M"))
        Geraet.NaechsterSatz(F, 2)
        Auf(Sub()
                Assert.Equal(10000000, F.fStop)
                Assert.Equal("10.000M", F.TextBox2.Text)
                ' Point 266 is the stop frequency, since start·(stop/start)^(266/266) = stop.
                Assert.Equal(10000000, F.Frequenz(266))
            End Sub)
    End Sub

    <Fact>
    Public Sub KabellaengeUndKabeltypWerdenGesendet()
        Dim F = Geraet.Verbinden()
        Auf(Sub()
                ' A comma is accepted as the decimal separator, and the length comes back written
                ' with a point.
                Eingeben(F.TextBox3, "1,25 m")
                F.ComboBox1.SelectedIndex = 2
                Ausloesen(F.ComboBox1, "DropDownClosed", EventArgs.Empty)
                F.ComboBox1.SelectedIndex = 0
            End Sub)
        Geraet.NaechsterSatz(F, 2)
        Auf(Sub()
                Assert.Equal("1.25 m", F.TextBox3.Text)
                Assert.Equal(2, F.CableNo)
                Assert.Equal(2, F.ComboBox1.SelectedIndex)
            End Sub)
    End Sub

    <Fact>
    Public Sub BandknopfSetztStartUndStopp()
        Dim F = Geraet.Verbinden()
        Auf(Sub() Element(Of Button)(F, "Button_40m").PerformClick())
        Geraet.NaechsterSatz(F, 2)
        Auf(Sub()
                Assert.Equal("7.000M", F.TextBox1.Text)
                Assert.Equal("7.200M", F.TextBox2.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub SpeicherbankZeigtGespeichertenSweepUndZurueck()
        Dim F = Geraet.Verbinden()
        Auf(Sub() Element(Of Button)(F, "Button2").PerformClick())
        Geraet.NaechsterSatz(F, 2)
        Auf(Sub()
                Assert.Equal(Color.Coral, Element(Of Button)(F, "Button2").BackColor)
                Assert.True(F.TextBox1.ReadOnly)
                Assert.False(Element(Of Button)(F, "Button_40m").Visible)
                Assert.Equal(2000000, F.Frequenz(0))
                Assert.Equal(20000000, F.Frequenz(266))
                Assert.InRange(F.Blindwiderstand(133), Last(F.Frequenz(133)).Imaginary - 0.051, Last(F.Frequenz(133)).Imaginary + 0.051)
                ' Button0 leaves the banks, and the next sweeps use the live start of 1 MHz again.
                Element(Of Button)(F, "Button0").PerformClick()
            End Sub)
        Geraet.NaechsterSatz(F, 2)
        Auf(Sub()
                Assert.Equal(Color.LightGreen, Element(Of Button)(F, "Button0").BackColor)
                Assert.False(F.TextBox1.ReadOnly)
                Assert.True(Element(Of Button)(F, "Button_40m").Visible)
                Assert.Equal(1000000, F.Frequenz(0))
            End Sub)
    End Sub

    <Fact>
    Public Sub AnsichtenSchaltenZwischenZweipolUndVierpol()
        Dim F = Geraet.Verbinden()
        Auf(Sub() F.VNA_LinMenuItem.PerformClick())
        Geraet.NaechsterSatz(F, 2)
        Auf(Sub()
                Assert.Equal(4, F.Betriebsart)
                For Each i In {0, 150, 266}
                    Dim S21 = 100 / (100 + Last(F.Frequenz(i)))
                    ' Amplitude arrives as CInt(|S21|·10000) and phase as CInt(degrees·10), so
                    ' rounding errs by up to 0.00005 and 0.05°; each bound adds a small margin.
                    Assert.InRange(F.Amplitude(i), S21.Magnitude - 0.00006, S21.Magnitude + 0.00006)
                    Assert.InRange(F.VNAPhase(i), S21.Phase * 180 / PI - 0.06, S21.Phase * 180 / PI + 0.06)
                Next
                ' Each view item sets its own Darstellungsart (VNA log 5, Smith 3, magnitude and
                ' phase 1, SWR 2, resistance and reactance 0), and Smith also returns to mode 2.
                F.VNA_LogMenuItem.PerformClick()
                Assert.Equal(5, F.Darstellungsart)
                F.SmithDiagrammMenuItem.PerformClick()
                Assert.Equal(3, F.Darstellungsart)
                Assert.Equal(2, F.Betriebsart)
                F.BetragPhaseMenuItem.PerformClick()
                Assert.Equal(1, F.Darstellungsart)
                F.StehwellenverhaeltnisMenuItem.PerformClick()
                Assert.Equal(2, F.Darstellungsart)
                F.WirkBlindwiderstandMenuItem.PerformClick()
                Assert.Equal(0, F.Darstellungsart)
                ' Clearing one resistance shows that the next sweeps are impedance data again: R =
                ' 30 Ω arrives as 300 tenths and reads 30.0.
                F.Wirkwiderstand(150) = 0
            End Sub)
        Geraet.NaechsterSatz(F, 2)
        Auf(Sub() Assert.InRange(F.Wirkwiderstand(150), 29.95, 30.05))
        ' A 50 nF series capacitor: all phases lie between 0.1 and 1.8 degrees, just above the
        ' starting top of 0, and the axis opens up to 180 above them.
        F = Geraet.Verbinden("R=0.1", "L=1e-12", "C=5e-8")
        Auf(Sub() F.VNA_LinMenuItem.PerformClick())
        Geraet.NaechsterSatz(F, 2)
        Auf(Sub()
                ' At 1 MHz the 50 nF part gives X ≈ −3.18 Ω, so the phase is atan(3.18/100.1) ≈
                ' 1.82°; at 30 MHz, X ≈ −0.11 Ω gives about 0.06°.
                Assert.InRange(F.VNAPhase(0), 1.7, 1.9)
                Assert.InRange(F.VNAPhase(266), 0.05, 0.15)
                Assert.Equal(180, F.Phi_top)
                Assert.Equal(0, F.Phi_bot)
                ' Zero phase sits at yPhiNull and each degree moves VNAPhiScale pixels up, so the
                ' 1.8° point must land at least one pixel inside the chart.
                Assert.InRange(F.yPhiNull - F.VNAPhase(0) * F.VNAPhiScale, F.yOben + 1, F.yUnten - 1)
            End Sub)
    End Sub

    <Fact>
    Public Sub MarkerFolgenBalkenUndKlick()
        Dim F = Geraet.Verbinden()
        Auf(Sub()
                Element(Of HScrollBar)(F, "HScrollBar1").Value = Element(Of HScrollBar)(F, "HScrollBar1").Maximum \ 2
                Ausloesen(F, "MouseDown", New MouseEventArgs(MouseButtons.Left, 1, F.xLinks + 40, F.yOben + 100, 0))
            End Sub)
        Geraet.NaechsterSatz(F)
        Auf(Sub()
                ' The click 40 px right of the chart's edge took the nearest marker, 2.
                Assert.Equal(40, Element(Of HScrollBar)(F, "HScrollBar2").Value)
                For Each Nr In {1, 2}
                    Dim fM As Integer = F.fM(Nr)
                    Dim Rel As Double = Element(Of HScrollBar)(F, "HScrollBar" & Nr).Value / Element(Of HScrollBar)(F, "HScrollBar" & Nr).Maximum
                    ' Each marker frequency follows its bar as fStart·30^(value/maximum), 30 being
                    ' the default stop over start; a bar at its middle gives 1 MHz·√30 ≈ 5.477
                    ' MHz.
                    Assert.Equal(CInt(F.fStart * Pow(30, Rel)), fM)
                    Dim Box = F.Controls.Find("Markerbox" & Nr, True)(0)
                    Dim Texte = Box.Controls.OfType(Of Label).ToDictionary(Function(L) L.Name, Function(L) L.Text)
                    ' Marker 1's box holds Label6 to Label10 and marker 2's holds Label16 to
                    ' Label20: frequency, resistance, reactance, phase and SWR.
                    Dim Erster As Integer = 10 * (Nr - 1) + 6
                    Assert.Equal(Format(fM / 1000000, "#.0000") & " MHz", Texte("Label" & Erster))
                    Assert.Equal("30.0", Texte("Label" & (Erster + 1)))
                    ' At 5.477 MHz the load's reactance is about 34.4 − 290.6 ≈ −256 Ω.
                    Assert.InRange(CDbl(Texte("Label" & (Erster + 2))), Last(fM).Imaginary - 40, Last(fM).Imaginary + 40)
                    Assert.InRange(CDbl(Texte("Label" & (Erster + 3))), Last(fM).Phase * 180 / PI - 0.5, Last(fM).Phase * 180 / PI + 0.5)
                    Dim Betrag As Double = ((Last(fM) - 50) / (Last(fM) + 50)).Magnitude
                    ' SWR comes from the reflection factor against 50 Ω as (1+|Γ|)/(1−|Γ|),
                    ' checked within ±10 %.
                    Assert.InRange(CDbl(Texte("Label" & (Erster + 4))), (1 + Betrag) / (1 - Betrag) * 0.9, (1 + Betrag) / (1 - Betrag) * 1.1)
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub SmithAnsichtBeimStartSetztMarkerAufMesspunkte()
        Programm.Schliessen()
        Registry.CurrentUser.DeleteSubKeyTree(Programm.Schluessel, False)
        Registry.CurrentUser.CreateSubKey(Programm.Schluessel).SetValue("Darstellungsart", 3)
        Dim F = Programm.Starten(False)
        Auf(Sub()
                Assert.Equal(266, Element(Of HScrollBar)(F, "HScrollBar4").Maximum)
                ' In the Smith view the marker bar counts sweep points 0 to 266, and its start
                ' value CInt(0.16·266) = CInt(42.56) is 43.
                Assert.Equal(CInt(0.16 * 266), Element(Of HScrollBar)(F, "HScrollBar4").Value)
            End Sub)
    End Sub

    <Fact>
    Public Sub VnaLinearMarkerSitztNachBeschriftungAufKurve()
        Dim F = Geraet.Verbinden()
        Auf(Sub() F.VNA_LinMenuItem.PerformClick())
        Geraet.NaechsterSatz(F, 2)
        Auf(Sub()
                ' Redrawing first places the axis labels; the marker clicked 600 px in must then
                ' sit at yUnten minus amplitude times chart height, e.g. 0.5 on a 400 px chart
                ' lies 200 px up.
                F.GrafikAktualisieren()
                Ausloesen(F, "MouseDown", New MouseEventArgs(MouseButtons.Left, 1, F.xLinks + 600, F.yOben + 100, 0))
                Dim Soll As Integer = F.yUnten - CInt(F.AmplM(4) * (F.yUnten - F.yOben))
                Assert.True(F.AmplM(4) > 0.3)
                Assert.Equal(Soll, F.yMaalt(4))
            End Sub)
    End Sub

End Class
