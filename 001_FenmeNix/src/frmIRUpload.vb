''' <summary>
''' Declares a class visible only within its own assembly, with an empty body.
''' </summary>
Friend Class frmIRUpload

End Class
