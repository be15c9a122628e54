Partial Class Karty
    Inherits System.Windows.Forms.Form

End Class
