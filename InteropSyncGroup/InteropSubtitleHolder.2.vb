Partial Public Class InteropSubtitleHolder
    Inherits System.Windows.Forms.UserControl

End Class
