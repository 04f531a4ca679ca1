Public Class Form10
    Inherits Form

End Class
