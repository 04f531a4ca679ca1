Public Class Form39
    Inherits Form

End Class
