Public Class Form15
    Inherits Form

End Class
