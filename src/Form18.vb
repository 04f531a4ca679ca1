Public Class Form18
    Inherits Form

End Class
