''' <summary>
''' Empty DevExpress form class with no members of its own.
''' </summary>
Public Class XtraForm1

End Class
