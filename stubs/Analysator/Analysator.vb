' Stand-in for the vector impedance analyzer, a device we don't have. It opens a pseudo-terminal,
' links its device end as /dev/ttyUSB0 (or the path given as Port=...), and answers BRAVIVO's
' serial protocol with values it computes for a simulated load: a series R-L-C,
' Z = R + j(wL - 1/(wC)); in two-port mode the same element in series between two 50 Ohm ports,
' S21 = 100 / (100 + Z). Arguments: R=30 L=1e-6 C=100e-12 U=11.50 (battery voltage) Port=...,
' and Aus (switched off: the port is there, but nothing answers).
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Threading

Module Analysator
    Private Const MaxPoint As Integer = 266
    Private Const O_RDWR As Integer = 2
    Private Const O_NOCTTY As Integer = &H100
    Private Const Baud As Double = 11520                ' Zeichen je Sekunde bei 115200 Baud, 8N1

    <DllImport("libc", SetLastError:=True)> Private Function posix_openpt(flags As Integer) As Integer
    End Function
    <DllImport("libc")> Private Function grantpt(fd As Integer) As Integer
    End Function
    <DllImport("libc")> Private Function unlockpt(fd As Integer) As Integer
    End Function
    <DllImport("libc")> Private Function ptsname(fd As Integer) As IntPtr
    End Function
    <DllImport("libc", EntryPoint:="open")> Private Function OpenFd(path As String, flags As Integer) As Integer
    End Function
    <DllImport("libc", EntryPoint:="read")> Private Function ReadFd(fd As Integer, buf As Byte(), count As IntPtr) As IntPtr
    End Function
    <DllImport("libc", EntryPoint:="write")> Private Function WriteFd(fd As Integer, buf As Byte(), count As IntPtr) As IntPtr
    End Function
    <DllImport("libc")> Private Function tcgetattr(fd As Integer, termios As Byte()) As Integer
    End Function
    <DllImport("libc")> Private Sub cfmakeraw(termios As Byte())
    End Sub
    <DllImport("libc")> Private Function tcsetattr(fd As Integer, actions As Integer, termios As Byte()) As Integer
    End Function
    <DllImport("libc")> Private Function symlink(target As String, linkpath As String) As Integer
    End Function
    <DllImport("libc")> Private Function unlink(path As String) As Integer
    End Function

    Private R As Double = 30, L As Double = 0.000001, C As Double = 0.0000000001, UBatt As Double = 11.5
    Private Modus As Integer = 2                        ' 2 Impedanz (BTA0), 4 Vierpol (BTA1)
    Private fStart As Integer = 1000000, fStop As Integer = 30000000
    Private Kabel As Integer, Laenge As Integer, Bank As Integer
    Private Master As Integer
    Private ReadOnly Anfragen As New Queue(Of Boolean)

    Function Main(args As String()) As Integer
        Dim Port As String = "/dev/ttyUSB0"
        Dim Aus As Boolean = False
        For Each a As String In args
            Dim kv() As String = a.Split("="c)
            Select Case kv(0).ToUpperInvariant()
                Case "R" : R = Double.Parse(kv(1), CultureInfo.InvariantCulture)
                Case "L" : L = Double.Parse(kv(1), CultureInfo.InvariantCulture)
                Case "C" : C = Double.Parse(kv(1), CultureInfo.InvariantCulture)
                Case "U" : UBatt = Double.Parse(kv(1), CultureInfo.InvariantCulture)
                Case "PORT" : Port = kv(1)
                Case "AUS" : Aus = True
            End Select
        Next

        Master = posix_openpt(O_RDWR Or O_NOCTTY)
        If Master < 0 OrElse grantpt(Master) <> 0 OrElse unlockpt(Master) <> 0 Then
            Console.Error.WriteLine("Analysator: kein Pseudo-Terminal")
            Return 1
        End If
        Dim Geraet As String = Marshal.PtrToStringAnsi(ptsname(Master))
        ' Das Geräteende bleibt hier offen, damit das Programm den Port schließen und wieder
        ' öffnen kann, ohne dass das Pseudo-Terminal aufgelöst wird.
        Dim Slave As Integer = OpenFd(Geraet, O_RDWR Or O_NOCTTY)
        Dim Termios(255) As Byte
        tcgetattr(Slave, Termios)
        cfmakeraw(Termios)
        tcsetattr(Slave, 0, Termios)
        unlink(Port)
        If symlink(Geraet, Port) <> 0 Then
            Console.Error.WriteLine("Analysator: " & Port & " nicht anlegbar")
            Return 1
        End If
        Console.WriteLine("Analysator auf " & Port & " (" & Geraet & ")")

        Dim Sender As New Thread(AddressOf Senden) With {.IsBackground = True}
        Sender.Start()

        Dim Puffer(255) As Byte
        Dim Zeile As New StringBuilder()
        Do
            Dim n As Integer = ReadFd(Master, Puffer, New IntPtr(Puffer.Length)).ToInt32()
            If n <= 0 Then
                Thread.Sleep(50)
                Continue Do
            End If
            For i As Integer = 0 To n - 1
                If Puffer(i) = 13 Then
                    If Not Aus Then Befehl(Zeile.ToString())
                    Zeile.Clear()
                ElseIf Puffer(i) >= 32 Then
                    Zeile.Append(ChrW(Puffer(i)))
                End If
            Next
        Loop
    End Function

    Private Sub Befehl(b As String)
        Dim Wert As Integer = 0
        If b.Length > 3 Then Integer.TryParse(b.Substring(3), NumberStyles.Integer, CultureInfo.InvariantCulture, Wert)
        SyncLock Anfragen
            If b.StartsWith("CON") Then                 ' CONNECT und CON05: ein Datensatz
                Anfragen.Enqueue(True)
                Monitor.Pulse(Anfragen)
            ElseIf b.StartsWith("STA") Then
                fStart = Wert
            ElseIf b.StartsWith("STP") Then
                fStop = Wert
            ElseIf b.StartsWith("LAE") Then
                Laenge = Wert
            ElseIf b.StartsWith("TYP") Then
                Kabel = Wert
            ElseIf b.StartsWith("MEM") AndAlso Wert >= 0 AndAlso Wert <= 7 Then
                Bank = Wert
            ElseIf b = "BTA0" Then
                Modus = 2
            ElseIf b = "BTA1" Then
                Modus = 4
            End If
        End SyncLock
    End Sub

    ''' <summary>Sends one record per request, paced like the serial line at 115200 baud.</summary>
    Private Sub Senden()
        Do
            Dim Satz As String
            SyncLock Anfragen
                While Anfragen.Count = 0
                    Monitor.Wait(Anfragen)
                End While
                Anfragen.Dequeue()
                Satz = Datensatz()
            End SyncLock
            Dim Daten() As Byte = Encoding.ASCII.GetBytes(Satz)
            Dim Uhr As Stopwatch = Stopwatch.StartNew()
            Dim Gesendet As Integer = 0
            While Gesendet < Daten.Length
                Dim Stueck As Integer = Math.Min(64, Daten.Length - Gesendet)
                Dim Teil(Stueck - 1) As Byte
                Array.Copy(Daten, Gesendet, Teil, 0, Stueck)
                WriteFd(Master, Teil, New IntPtr(Stueck))
                Gesendet += Stueck
                Dim Warten As Integer = CInt(1000 * Gesendet / Baud - Uhr.ElapsedMilliseconds)
                If Warten > 0 Then Thread.Sleep(Warten)
            End While
        Loop
    End Sub

    ''' <summary>Form feed, identification line, then MaxPoint + 1 point lines, each ended by CR.</summary>
    Private Function Datensatz() As String
        Dim s As New StringBuilder()
        Dim Sta As Integer = fStart, Stp As Integer = fStop
        ' Speicherbänke 1 bis 7: Bank k hält einen Sweep von k MHz bis 10·k MHz derselben Last
        If Bank <> 0 Then Sta = Bank * 1000000 : Stp = Bank * 10000000
        s.Append(ChrW(12))
        s.Append(String.Join(";", "Analysator", Modus, CInt(UBatt * 100), Sta, Stp, Kabel, Laenge, Bank)).Append(vbCr)
        For i As Integer = 0 To MaxPoint
            Dim Xs As Double = Blindwiderstand(Frequenz(Sta, Stp, i))
            If Modus = 2 Then
                s.Append(CInt(R * 10)).Append(";"c).Append(CInt(Xs * 10))
            Else
                Dim Betrag As Double = 100 / Math.Sqrt((100 + R) ^ 2 + Xs ^ 2)
                Dim Phase As Double = -Math.Atan2(Xs, 100 + R) * 180 / Math.PI
                s.Append(CInt(Betrag * 10000)).Append(";"c).Append(CInt(Phase * 10))
            End If
            s.Append(vbCr)
        Next
        Return s.ToString()
    End Function

    ''' <summary>Point i of a sweep, as BRAVIVO computes it: start·(stop/start)^(i/266).</summary>
    Private Function Frequenz(Sta As Integer, Stp As Integer, i As Integer) As Integer
        Return CInt(Sta * Math.Pow(Stp / Sta, i / MaxPoint))
    End Function

    Private Function Blindwiderstand(f As Double) As Double
        Dim w As Double = 2 * Math.PI * f
        Return w * L - 1 / (w * C)
    End Function
End Module
