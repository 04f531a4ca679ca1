Public Class Form11
    Inherits Form

End Class
