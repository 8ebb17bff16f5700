' Declares the form's buttons as WithEvents fields, so any method whose Handles clause names one
' of them is wired up when a Button is assigned to that field; until then each field is Nothing.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Reassigning a WithEvents field detaches its handlers from the old Button and attaches them
    ''' to the new one.
    ''' </summary>
    Private WithEvents Button_10m As System.Windows.Forms.Button
    Private WithEvents Button_12m As System.Windows.Forms.Button
    Private WithEvents Button_15m As System.Windows.Forms.Button
    Private WithEvents Button_17m As System.Windows.Forms.Button
    Private WithEvents Button_20m As System.Windows.Forms.Button
    Private WithEvents Button_30m As System.Windows.Forms.Button
    Private WithEvents Button_40m As System.Windows.Forms.Button
    Private WithEvents Button_80m As System.Windows.Forms.Button
    Private WithEvents Button_160m As System.Windows.Forms.Button
    Private WithEvents Button_2200m As System.Windows.Forms.Button
    Private WithEvents Button_4m As System.Windows.Forms.Button

    Private WithEvents Button_60m As System.Windows.Forms.Button
    Private WithEvents Button_120m As System.Windows.Forms.Button
    Private WithEvents Button_630m As System.Windows.Forms.Button
   
    ''' <summary>
    ''' The order of field declarations here has no effect on tab order or stacking, which come from
    ''' TabIndex and the Controls collection.
    ''' </summary>
    Private WithEvents Button0 As System.Windows.Forms.Button
    Private WithEvents Button1 As System.Windows.Forms.Button
    Private WithEvents Button2 As System.Windows.Forms.Button
    Private WithEvents Button3 As System.Windows.Forms.Button
    Private WithEvents Button7 As System.Windows.Forms.Button
    Private WithEvents Button6 As System.Windows.Forms.Button
    Private WithEvents Button5 As System.Windows.Forms.Button
    Private WithEvents Button4 As System.Windows.Forms.Button
End Class
