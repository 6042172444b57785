Partial Class frmIRDevice

End Class
