Public Class Form41
    Inherits Form

End Class
