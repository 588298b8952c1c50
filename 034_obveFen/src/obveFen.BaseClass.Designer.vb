Partial Class obveFen
    Inherits System.Windows.Forms.UserControl

End Class
