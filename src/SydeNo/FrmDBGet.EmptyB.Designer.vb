Namespace SydeNo
Partial Class FrmDBGet
    Inherits System.Windows.Forms.Form

End Class
End Namespace
