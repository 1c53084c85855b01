Partial Public Class Box

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblCaption As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblCaption = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblCaption
        '
        Me.lblCaption.AutoSize = True
        Me.lblCaption.BackColor = System.Drawing.Color.Transparent
        Me.lblCaption.Location = New System.Drawing.Point(6, -2)
        Me.lblCaption.Name = "lblCaption"
        Me.lblCaption.Size = New System.Drawing.Size(52, 16)
        Me.lblCaption.TabIndex = 0
        Me.lblCaption.Text = "Hi Mom!  "
        '
        'Box
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.lblCaption)
        Me.Name = "Box"
        Me.Size = New System.Drawing.Size(160, 144)
        Me.ResumeLayout(False)

    End Sub

End Class
