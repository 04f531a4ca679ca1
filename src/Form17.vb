Public Class Form17
    Inherits Form

End Class
