''' <summary>
''' Has no code of its own; the tests draw images on its display control and read back what it
''' shows.
''' </summary>
Public Class frmDisplayEx

End Class
