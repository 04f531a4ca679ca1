Public Class Form29
    Inherits Form

End Class
