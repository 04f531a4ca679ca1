Public Class Form27
    Inherits Form

End Class
