Partial Public Class Filtros
    Inherits System.Windows.Forms.Form

End Class
