Public Class Form30
    Inherits Form

End Class
