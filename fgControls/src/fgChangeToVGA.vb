Option Strict On

'this should change to Vga
'All Form Property

Public Class fgChangeToVGA
    Public Sub New(ByVal FormName As System.Windows.Forms.Form)
        ' Layout counts as designed at 96 dpi; a 192 dpi screen doubles sizes.
        FormName.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        FormName.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
    End Sub

End Class
