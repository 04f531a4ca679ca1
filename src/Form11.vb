''' <summary>
''' Loading notice. Form3_Main shows it modeless while the host's resources are read and closes
''' it at the end of its Load. It is not TopMost, so error dialogs raised during loading stay in
''' front of it.
''' </summary>
Public Class Form11

End Class
