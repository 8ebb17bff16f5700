Imports System.IO

''' <summary>
''' Starts the analyzer stand-in (stubs/Analysator) on /dev/ttyUSB0 with the given arguments.
''' </summary>
Friend Module Geraet
    Private ReadOnly Prozesse As New List(Of Process)
    Private ReadOnly Verweise As New List(Of String)        ' the ports the stand-ins linked

    Public Sub Starten(ParamArray Argumente As String())
        Programm.Schliessen()
        Beenden()
        Dazu(Argumente)
    End Sub

    ''' <summary>Starts one more stand-in beside the running ones, e.g. on another port.</summary>
    Public Sub Dazu(ParamArray Argumente As String())
        Dim Ausgabe As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)   ' tests/bin/<Konfiguration>/net48
        Dim Wurzel As String = Ausgabe.Parent.Parent.Parent.Parent.FullName
        Dim Exe As String = Path.Combine(Wurzel, "stubs", "Analysator", "bin", Ausgabe.Parent.Name, "net48", "Analysator.exe")
        Dim Info As New ProcessStartInfo("mono", """" & Exe & """ " & String.Join(" ", Argumente)) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Dim Prozess = Process.Start(Info)
        Prozesse.Add(Prozess)
        Verweise.Add(If(Argumente.FirstOrDefault(Function(a) a.StartsWith("Port="))?.Substring(5), "/dev/ttyUSB0"))
        Assert.StartsWith("Analysator auf", Prozess.StandardOutput.ReadLine())
    End Sub

    ''' <summary>
    ''' Starts the stand-in and the main form, connects through the Datei menu and waits for the
    ''' first whole sweep.
    ''' </summary>
    Public Function Verbinden(ParamArray Argumente As String()) As Global.BRAVIVO.Form1
        Starten(Argumente)
        Dim F = Programm.Starten()
        Auf(Sub() F.VerbindenMenuItem1.PerformClick())
        Assert.True(Warten(Function() F.Schnittstelle_gefunden))
        NaechsterSatz(F)
        Return F
    End Function

    ''' <summary>Waits until the program has taken and drawn the next whole sweep(s).</summary>
    Public Sub NaechsterSatz(F As Global.BRAVIVO.Form1, Optional Anzahl As Integer = 1)
        For n As Integer = 1 To Anzahl
            Auf(Sub() F.Frequenz(266) = 0)
            Assert.True(Warten(Function() F.Frequenz(266) <> 0))
        Next
    End Sub

    ''' <summary>Impedance of the stand-in's default load, 30 Ohm + 1 µH + 100 pF in series, at f.</summary>
    Public Function Last(f As Double) As Numerics.Complex
        Dim w As Double = 2 * Math.PI * f
        Return New Numerics.Complex(30, w * 0.000001 - 1 / (w * 0.0000000001))
    End Function

    Public Sub Beenden()
        For Each Prozess In Prozesse
            If Not Prozess.HasExited Then
                Prozess.Kill()
                Prozess.WaitForExit()
            End If
        Next
        Prozesse.Clear()
        Verweise.ForEach(AddressOf File.Delete)
        Verweise.Clear()
    End Sub
End Module

''' <summary>All test classes share one collection; at its end the stand-ins are stopped.</summary>
<CollectionDefinition("Programm")>
Public Class Aufraeumen
    Implements ICollectionFixture(Of Aufraeumen), IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Geraet.Beenden()
    End Sub
End Class
