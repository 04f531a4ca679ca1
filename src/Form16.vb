Public Class Form16
    Inherits Form

End Class
