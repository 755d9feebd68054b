''' <summary>SKELETON: the screen-definition settings dialog (issue 6).</summary>
Public Class FrmMT2116_設定
    Inherits Form
End Class
