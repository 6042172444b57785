''' <summary>
''' Declares an assembly-visible class that has no members or behavior.
''' </summary>
Friend Class frmUploadSettings

End Class
