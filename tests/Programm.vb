Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports Microsoft.Win32

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's forms on one STA thread with a message loop, the thread on which the
''' default instances My.Forms.Form1 and Form3 live, as in the program itself.
''' </summary>
Friend Module Programm
    Public Const Schluessel As String = "Software\ExampleAuthor\TELVIVIO_MkIII"
    Private Traeger As Control
    Private Aktiv As Global.BRAVIVO.Form1

    Private UiThread As Thread

    ''' <summary>Starts the program's thread, again after Application.Exit has ended its loop.</summary>
    Private Sub UiThreadStarten()
        If UiThread IsNot Nothing AndAlso UiThread.IsAlive Then Return
        Aktiv = Nothing
        Dim Bereit As New ManualResetEvent(False)
        Dim T As New Thread(Sub()
                                Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
                                Dim C As New Control()
                                C.CreateControl()
                                Dim H As IntPtr = C.Handle
                                Traeger = C
                                Bereit.Set()
                                Application.Run()
                            End Sub)
        T.SetApartmentState(ApartmentState.STA)
        T.IsBackground = True
        T.Start()
        UiThread = T
        Bereit.WaitOne()
    End Sub

    ''' <summary>Waits up to the given seconds for the program's thread to end, as Application.Exit ends it.</summary>
    Public Function Beendet(Sekunden As Double) As Boolean
        Return UiThread.Join(TimeSpan.FromSeconds(Sekunden))
    End Function

    ''' <summary>Runs f on the program's thread and returns its result.</summary>
    Public Function Auf(Of T)(f As Func(Of T)) As T
        UiThreadStarten()
        Return CType(Traeger.Invoke(f), T)
    End Function

    Public Sub Auf(a As Action)
        UiThreadStarten()
        Traeger.Invoke(a)
    End Sub

    ''' <summary>Starts a on the program's thread without waiting, e.g. a click that opens a modal box.</summary>
    Public Sub Anstossen(a As Action)
        UiThreadStarten()
        Traeger.BeginInvoke(a)
    End Sub

    ''' <summary>Waits up to the given seconds for the condition, checked on the program's thread.</summary>
    Public Function Warten(Bedingung As Func(Of Boolean), Optional Sekunden As Double = 10) As Boolean
        Dim Ende As Date = Now.AddSeconds(Sekunden)
        Do
            If Auf(Bedingung) Then Return True
            Thread.Sleep(50)
        Loop While Now < Ende
        Return False
    End Function

    ''' <summary>Types text into a box and presses Enter, as a user would.</summary>
    Public Sub Eingeben(Box As TextBox, Text As String)
        Box.Text = Text
        Ausloesen(Box, "KeyPress", New KeyPressEventArgs(ControlChars.Cr))
    End Sub

    ''' <summary>A control of the form by its name, also one the form keeps private.</summary>
    Public Function Element(Of T As Control)(F As Form, Name As String) As T
        Return CType(F.Controls.Find(Name, True)(0), T)
    End Function

    ''' <summary>Raises a control's event through its On... method, as a key press or click does.</summary>
    Public Sub Ausloesen(Ctrl As Control, Ereignis As String, Args As EventArgs)
        Dim T As Type = Ctrl.GetType()
        Dim M As MethodInfo = Nothing
        While M Is Nothing
            M = T.GetMethod("On" & Ereignis, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
            T = T.BaseType
        End While
        M.Invoke(Ctrl, {Args})
    End Sub

    ''' <summary>
    ''' Clicks through (Begin-invoked, so not waited for here) and answers the dialogs that the click
    ''' opens from a timer started before it: a file dialog gets the name Datei and its Save/Open
    ''' button (Cancel where Datei is Nothing), a message box gets Antwort. Waits until the click's
    ''' handler has returned, and gives the message boxes' texts joined by " | ", or Nothing if none
    ''' came. Nachlauf: seconds to wait on for a box that a timer of the program opens later.
    ''' </summary>
    Public Function MeldungBeantworten(Klick As Action, Optional Antwort As DialogResult = DialogResult.OK,
                                       Optional Datei As String = Nothing, Optional Nachlauf As Double = 0) As String
        Dim Meldungen As New List(Of String)
        Dim Fertig As Boolean = False
        Dim T As System.Windows.Forms.Timer = Nothing
        Auf(Sub()
                T = New System.Windows.Forms.Timer With {.Interval = 100}
                AddHandler T.Tick, Sub()
                                       For Each Fm As Form In Application.OpenForms.Cast(Of Form).ToList()
                                           ' Mono's message box keeps its text in this field.
                                           Dim Feld = Fm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                           If Feld IsNot Nothing AndAlso Fm.Visible Then
                                               Meldungen.Add(CStr(Feld.GetValue(Fm)))
                                               Fm.DialogResult = Antwort
                                           ElseIf Fm.GetType().Name = "DialogForm" AndAlso Fm.Visible AndAlso Datei Is Nothing Then
                                               Fm.CancelButton.PerformClick()
                                           ElseIf Fm.GetType().Name = "DialogForm" AndAlso Fm.Visible Then
                                               Fm.Controls.OfType(Of ComboBox).First(Function(C) C.DropDownStyle = ComboBoxStyle.DropDown).Text = Datei
                                               CType(Fm.AcceptButton, Button).PerformClick()
                                           End If
                                       Next
                                   End Sub
                T.Start()
            End Sub)
        Anstossen(Sub()
                      Try
                          Klick()
                      Finally
                          Fertig = True
                      End Try
                  End Sub)
        Warten(Function() Fertig, 30)
        If Nachlauf > 0 Then Warten(Function() Meldungen.Count > 0, Nachlauf)
        Auf(Sub() T.Stop())
        Return If(Meldungen.Count = 0, Nothing, String.Join(" | ", Meldungen))
    End Function

    ''' <summary>Closes the last main form and drops the default instances.</summary>
    Public Sub Schliessen()
        Auf(Sub()
                If Aktiv IsNot Nothing Then
                    Aktiv.Close()
                    Global.BRAVIVO.My.MyProject.Forms.Form1 = Nothing
                    Global.BRAVIVO.My.MyProject.Forms.Form3 = Nothing
                    Aktiv = Nothing
                End If
            End Sub)
    End Sub

    ''' <summary>
    ''' Closes the last main form, clears the settings an earlier run left in the registry and shows
    ''' the default instance of Form1, as the program's start does.
    ''' </summary>
    Public Function Starten(Optional Zuruecksetzen As Boolean = True) As Global.BRAVIVO.Form1
        Schliessen()
        Auf(Sub()
                If Zuruecksetzen Then Registry.CurrentUser.DeleteSubKeyTree(Schluessel, False)
                Aktiv = Global.BRAVIVO.My.MyProject.Forms.Form1
                Aktiv.Show()
            End Sub)
        Thread.Sleep(300)
        Return Aktiv
    End Function
End Module
