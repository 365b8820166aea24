Partial Class CaliValiForm
    Inherits System.Windows.Forms.Form

End Class
