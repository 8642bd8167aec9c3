Option Strict On

'this should change to Qvga
'All Form Property
'Hope it works!!!!

Public Class fgChangeToQVGA
    Public Sub New(ByVal FormName As System.Windows.Forms.Form)
        ' Layout counts as designed at 192 dpi; a 96 dpi screen halves every size.
        FormName.AutoScaleDimensions = New System.Drawing.SizeF(192!, 192!)
        FormName.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
    End Sub

End Class
