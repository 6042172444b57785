<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ByteBox
    Inherits System.Windows.Forms.TextBox

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'ByteBox
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(0, 1, 1, 1)
        Me.MaxLength = 4
        Me.Size = New System.Drawing.Size(41, 22)
        Me.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.WordWrap = False
        Me.ResumeLayout(False)

    End Sub

End Class
