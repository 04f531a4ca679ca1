Public Class Form26
    Inherits Form

End Class
