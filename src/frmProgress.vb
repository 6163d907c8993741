''' <summary>
''' Declares the frmProgress form class, whose body here defines no members.
''' </summary>
Public Class frmProgress

End Class
