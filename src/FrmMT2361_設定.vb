Public Class FrmMT2361_設定
    Inherits Form
End Class
