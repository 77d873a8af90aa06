Partial Class ceeMain
    Inherits System.Windows.Forms.Form

End Class
