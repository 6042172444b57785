''' <summary>
''' Form class that declares no members or behaviour of its own.
''' </summary>
Friend Class frmUploading

End Class
