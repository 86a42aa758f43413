Partial Public Class DORDERIXForm
    Inherits System.Windows.Forms.Form

End Class
