Partial Class frmExportguiDesigner

End Class
