Public Class Form21
    Inherits Form

End Class
