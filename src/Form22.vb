Public Class Form22
    Inherits Form

End Class
