Public Class Form38
    Inherits Form

End Class
