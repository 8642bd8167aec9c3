''' <summary>
''' Turns the screen through the device's screen-orientation setting.
''' </summary>
Public Class fgScreenOrientation

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Given as an Integer so it can go straight to ChangeOrientation, which casts it back to the
    ''' ScreenOrientation enumeration.
    ''' </summary>
    Public ReadOnly Property Portrait() As Integer
        Get
            Return Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0
        End Get
    End Property

    Public ReadOnly Property ReverseLandscape() As Integer
        Get
            Return Microsoft.WindowsCE.Forms.ScreenOrientation.Angle270
        End Get
    End Property

    Public Sub ChangeOrientation(ByVal Orientation As Integer)
        ' Writing this system setting is what turns the display.
        Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation = CType(Orientation, Microsoft.WindowsCE.Forms.ScreenOrientation)
    End Sub

End Class
