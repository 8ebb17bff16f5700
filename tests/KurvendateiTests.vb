Imports System.Globalization
Imports System.IO
Imports System.Threading

<Collection("Programm")>
Public Class KurvendateiTests

    ''' <summary>
    ''' One temp file serves every test here, and each test writes or deletes it before use.
    ''' </summary>
    Private Shared ReadOnly Datei As String = Path.Combine(Path.GetTempPath(), "bravivo-kurve.csv")

    ''' <summary>What a curve file holds, read off the form.</summary>
    Private Shared Function Stand(F As Global.BRAVIVO.Form1) As Object()
        ' For each point the list holds the frequency and two values: resistance and reactance in
        ' mode 2, amplitude and phase otherwise, so 267 points give 801 numbers.
        Dim Punkte As New List(Of Double)
        For i = 0 To 266
            Punkte.Add(F.Frequenz(i))
            If F.Betriebsart = 2 Then
                Punkte.Add(F.Wirkwiderstand(i)) : Punkte.Add(F.Blindwiderstand(i))
            Else
                Punkte.Add(F.Amplitude(i)) : Punkte.Add(F.VNAPhase(i))
            End If
        Next
        ' The first twelve entries are settings and marker positions, compared exactly; the point
        ' list comes last and is compared with Naehe's tolerance.
        Return {F.Betriebsart, F.fStart, F.fStop, F.lGeometr, F.ComboBox1.Text, F.TextBox1.Text, F.TextBox2.Text, F.TextBox3.Text,
                Element(Of HScrollBar)(F, "HScrollBar1").Value, Element(Of HScrollBar)(F, "HScrollBar2").Value,
                Element(Of HScrollBar)(F, "HScrollBar3").Value, Element(Of HScrollBar)(F, "HScrollBar4").Value, Punkte}
    End Function

    <Theory>
    <InlineData(False, "")>
    <InlineData(True, "de-DE")>
    Public Sub GespeicherteKurveKommtZurueck(Vierpol As Boolean, Kultur As String)
        ' de-DE writes decimals with a comma, so this case shows that writing and reading the file
        ' do not depend on the culture of the thread Auf runs on.
        Auf(Sub() Thread.CurrentThread.CurrentCulture = If(Kultur = "", CultureInfo.InvariantCulture, New CultureInfo(Kultur)))
        Try
            Dim F = Geraet.Verbinden()
            Auf(Sub()
                    If Vierpol Then F.VNA_LinMenuItem.PerformClick()
                    Eingeben(F.TextBox3, "1.25")
                    F.ComboBox1.SelectedIndex = 3
                    Ausloesen(F.ComboBox1, "DropDownClosed", EventArgs.Empty)
                    ' A marker moved off its default makes marker positions part of the round
                    ' trip.
                    Element(Of HScrollBar)(F, "HScrollBar2").Value = 300
                End Sub)
            Geraet.NaechsterSatz(F, 2)
            File.Delete(Datei)
            Dim Vorher = Auf(Function() Stand(F))
            ' No message means saving went through without complaint.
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
            ' The first three lines, the two header lines and the time stamp line, are skipped,
            ' since the time stamp changes from one save to the next.
            Assert.Equal(Gespeichert.Skip(3), File.ReadAllLines(Datei).Skip(3))
        Finally
            ' The reset sits in Finally so that later tests on that thread parse with the
            ' invariant culture even when this one fails.
            Auf(Sub() Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture)
        End Try
    End Sub

    ''' <summary>A whole curve file as the writer lays it out, each row holding Wert and -1.0.</summary>
    Private Shared Function Kurve(Betriebsart As String, fStart As Integer, Wert As String) As List(Of String)
        ' The third line pairs a time stamp with its format; the column header ends the head, and
        ' the 267 rows follow it.
        Dim Zeilen As New List(Of String) From {
            "PELDERIX-VA_Mk3 - Kurvendatei", "maschinenlesbare Datei - keinesfalls Aenderungen vornehmen!",
            "#12/16/2026 10:00:00;#MM/dd/yyyy hh:mm:ss#", "", "Betriebsart:;" & Betriebsart, "fStart:;" & fStart,
            "fStop:;30000000", "", "Pkt.-Nr;Frequenz;real;imaginaer"}
        For i = 0 To 266
            ' Each row gives point number, frequency 1000000+i, the value and −1.0; for example,
            ' row 5 is 5;1000005;30.0;-1.0.
            Zeilen.Add(i & ";" & 1000000 + i & ";" & Wert & ";-1.0")
        Next
        Return Zeilen
    End Function

    <Fact>
    Public Sub FremderKopfUndUnvollstaendigeDateiWerdenAbgewiesen()
        Dim F = Programm.Starten()
        Dim Zeilen = Kurve("ZWEIPOL", 1000000, "30.0")
        ' Dropping the last row leaves 266 points, which is reported as incomplete.
        Zeilen.RemoveAt(Zeilen.Count - 1)
        File.WriteAllLines(Datei, Zeilen)
        Assert.Equal("Datei unvollständig!", MeldungBeantworten(Sub() F.DateiEinlesenMenuItem.PerformClick(), Datei:=Datei))
        ' With the header's first line replaced and the row restored, the file is complete, but
        ' its header is rejected.
        Zeilen(0) = "Kurvendatei"
        Zeilen.Add("266;1000266;30.0;-1.0")
        File.WriteAllLines(Datei, Zeilen)
        Assert.Equal("Dateiheader ist nicht in Ordnung!", MeldungBeantworten(Sub() F.DateiEinlesenMenuItem.PerformClick(), Datei:=Datei))
    End Sub

    <Fact>
    Public Sub AbbrechenLiestUndSpeichertNichts()
        Dim F = Programm.Starten()
        Dim Zeilen = Kurve("ZWEIPOL", 1000000, "30.0")
        File.WriteAllLines(Datei, Zeilen)
        Assert.Null(MeldungBeantworten(Sub() F.DateiEinlesenMenuItem.PerformClick(), Datei:=Datei))
        Auf(Sub() F.Wirkwiderstand(100) = 40)
        ' Called without Datei, open and save get no file; the edited value 40, the remembered
        ' file name and the file on disk all stay unchanged.
        Assert.Null(MeldungBeantworten(Sub() F.DateiEinlesenMenuItem.PerformClick()))
        Assert.Null(MeldungBeantworten(Sub() F.KurveSpeichernUnterMenuItem.PerformClick()))
        Auf(Sub()
                Assert.Equal(40, F.Wirkwiderstand(100))
                Assert.Equal(Datei, F.Dateiname)
            End Sub)
        Assert.Equal(Zeilen, File.ReadAllLines(Datei))
    End Sub

    ''' <summary>A zero resistance or amplitude lies on the bottom line, the trace and marker 1 alike.</summary>
    <Theory>
    <InlineData("ZWEIPOL")>
    <InlineData("VIERPOL")>
    Public Sub NullwerteLiegenAufDerGrundlinie(Betriebsart As String)
        Dim F = Programm.Starten()
        File.WriteAllLines(Datei, Kurve(Betriebsart, 1000000, "0"))
        Assert.Null(MeldungBeantworten(Sub() F.DateiEinlesenMenuItem.PerformClick(), Datei:=Datei))
        Assert.True(Warten(Function() F.Zweitbild))
        Auf(Sub()
                ' Point 100 with value 0 must sit exactly on yUnten in the stored trace, in the
                ' resistance field for ZWEIPOL and the amplitude field for VIERPOL.
                Assert.Equal(F.yUnten, If(Betriebsart = "ZWEIPOL", F.yRFeld, F.yAmplFeld)(F.FeldzeigerAlt, 100))
                Assert.Equal(F.yUnten, F.yMaalt(1))
            End Sub)
    End Sub

    <Fact>
    Public Sub StartfrequenzNullWirdGelesenUndGezeichnet()
        Dim F = Programm.Starten()
        ' A start of 0 is read and drawn; the rows still carry 1000000+i, so no point frequency is
        ' zero.
        File.WriteAllLines(Datei, Kurve("ZWEIPOL", 0, "30.0"))
        Assert.Null(MeldungBeantworten(Sub() F.DateiEinlesenMenuItem.PerformClick(), Datei:=Datei))
        Assert.True(Warten(Function() F.Zweitbild))
        Auf(Sub() Assert.Equal(0, F.fStart))
    End Sub

    Private Class Naehe
        Implements IEqualityComparer(Of Double)
        Public Overloads Function Equals(x As Double, y As Double) As Boolean Implements IEqualityComparer(Of Double).Equals
            Return Math.Abs(x - y) < 0.001
        End Function
        ''' <summary>
        ''' A constant hash sends every pair to Equals, so two values within 0.001 are never split
        ''' by differing hash codes.
        ''' </summary>
        Public Overloads Function GetHashCode(obj As Double) As Integer Implements IEqualityComparer(Of Double).GetHashCode
            Return 0
        End Function
    End Class

End Class
