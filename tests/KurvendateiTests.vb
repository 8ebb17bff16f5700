Imports System.Globalization
Imports System.IO
Imports System.Threading

<Collection("Programm")>
Public Class KurvendateiTests

    Private Shared ReadOnly Datei As String = Path.Combine(Path.GetTempPath(), "bravivo-kurve.csv")

    ''' <summary>What a curve file holds, read off the form.</summary>
    Private Shared Function Stand(F As Global.BRAVIVO.Form1) As Object()
        Dim Punkte As New List(Of Double)
        For i = 0 To 266
            Punkte.Add(F.Frequenz(i))
            If F.Betriebsart = 2 Then
                Punkte.Add(F.Wirkwiderstand(i)) : Punkte.Add(F.Blindwiderstand(i))
            Else
                Punkte.Add(F.Amplitude(i)) : Punkte.Add(F.VNAPhase(i))
            End If
        Next
        Return {F.Betriebsart, F.fStart, F.fStop, F.lGeometr, F.ComboBox1.Text, F.TextBox1.Text, F.TextBox2.Text, F.TextBox3.Text,
                Element(Of HScrollBar)(F, "HScrollBar1").Value, Element(Of HScrollBar)(F, "HScrollBar2").Value,
                Element(Of HScrollBar)(F, "HScrollBar3").Value, Element(Of HScrollBar)(F, "HScrollBar4").Value, Punkte}
    End Function

    <Theory>
    <InlineData(False, "")>
    <InlineData(True, "de-DE")>
    Public Sub GespeicherteKurveKommtZurueck(Vierpol As Boolean, Kultur As String)
        Auf(Sub() Thread.CurrentThread.CurrentCulture = If(Kultur = "", CultureInfo.InvariantCulture, New CultureInfo(Kultur)))
        Try
            Dim F = Geraet.Verbinden()
            Auf(Sub()
                    If Vierpol Then F.VNA_LinMenuItem.PerformClick()
                    Eingeben(F.TextBox3, "1.25")
                    F.ComboBox1.SelectedIndex = 3
                    Ausloesen(F.ComboBox1, "DropDownClosed", EventArgs.Empty)
                    Element(Of HScrollBar)(F, "HScrollBar2").Value = 300
                End Sub)
            Geraet.NaechsterSatz(F, 2)
            File.Delete(Datei)
            Dim Vorher = Auf(Function() Stand(F))
            Assert.Null(MeldungBeantworten(Sub() F.KurveSpeichernUnterMenuItem.PerformClick(), Datei:=Datei))
            Assert.True(File.Exists(Datei))
            Auf(Sub() F.VerbindenMenuItem1.PerformClick())

            ' The saved file's folder is kept at disconnect and the next start opens the dialog there.
            Dim G = Programm.Starten(False)
            Assert.Null(MeldungBeantworten(Sub() G.DateiEinlesenMenuItem.PerformClick(), Datei:=Datei))
            Assert.Equal(Path.GetDirectoryName(Datei), Auf(Function() G.OpenFileDialog1.InitialDirectory))
            Assert.True(Warten(Function() G.Text.EndsWith("zeige Datei  " & Datei)))
            Dim Nachher = Auf(Function() Stand(G))
            Assert.Equal(Vorher.Take(12), Nachher.Take(12))
            Assert.Equal(CType(Vorher(12), List(Of Double)), CType(Nachher(12), List(Of Double)), New Naehe())
            Assert.Equal(If(Vierpol, 4, 2), Nachher(0))

            ' "Kurve speichern" writes the shown curve back under the name it was read from.
            Dim Gespeichert = File.ReadAllLines(Datei)
            File.Delete(Datei)
            Auf(Sub() G.KurveSpeichernMenuItem.PerformClick())
            Assert.Equal(Gespeichert.Skip(3), File.ReadAllLines(Datei).Skip(3))
        Finally
            Auf(Sub() Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture)
        End Try
    End Sub

    <Fact>
    Public Sub FremderKopfUndUnvollstaendigeDateiWerdenAbgewiesen()
        Dim F = Programm.Starten()
        Dim Zeilen As New List(Of String) From {
            "PELDERIX-VA_Mk3 - Kurvendatei", "maschinenlesbare Datei - keinesfalls Aenderungen vornehmen!",
            "#12/16/2026 10:00:00;#MM/dd/yyyy hh:mm:ss#", "", "Betriebsart:;ZWEIPOL", "fStart:;1000000",
            "fStop:;30000000", "", "Pkt.-Nr;Frequenz;real;imaginaer"}
        For i = 0 To 265
            Zeilen.Add(i & ";" & 1000000 + i & ";30.0;1.0")
        Next
        File.WriteAllLines(Datei, Zeilen)
        Assert.Equal("Datei unvollständig!", MeldungBeantworten(Sub() F.DateiEinlesenMenuItem.PerformClick(), Datei:=Datei))
        Zeilen(0) = "Kurvendatei"
        Zeilen.Add("266;1000266;30.0;1.0")
        File.WriteAllLines(Datei, Zeilen)
        Assert.Equal("Dateiheader ist nicht in Ordnung!", MeldungBeantworten(Sub() F.DateiEinlesenMenuItem.PerformClick(), Datei:=Datei))
    End Sub

    Private Class Naehe
        Implements IEqualityComparer(Of Double)
        Public Overloads Function Equals(x As Double, y As Double) As Boolean Implements IEqualityComparer(Of Double).Equals
            Return Math.Abs(x - y) < 0.001
        End Function
        Public Overloads Function GetHashCode(obj As Double) As Integer Implements IEqualityComparer(Of Double).GetHashCode
            Return 0
        End Function
    End Class

End Class
