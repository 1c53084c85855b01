Partial Class drabetroScroller
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents tmrScroll As System.Windows.Forms.Timer
    Friend WithEvents lblScroll As System.Windows.Forms.Label
    Friend WithEvents panScroll As System.Windows.Forms.Panel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.tmrScroll = New System.Windows.Forms.Timer(Me.components)
        Me.lblScroll = New System.Windows.Forms.Label
        Me.panScroll = New System.Windows.Forms.Panel
        Me.panScroll.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblScroll
        '
        Me.lblScroll.AutoSize = True
        Me.lblScroll.Location = New System.Drawing.Point(0, 1)
        Me.lblScroll.Name = "lblScroll"
        Me.lblScroll.Size = New System.Drawing.Size(38, 16)
        Me.lblScroll.TabIndex = 0
        Me.lblScroll.Text = "Label1"
        '
        'panScroll
        '
        Me.panScroll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panScroll.Controls.Add(Me.lblScroll)
        Me.panScroll.Location = New System.Drawing.Point(0, 0)
        Me.panScroll.Name = "panScroll"
        Me.panScroll.Size = New System.Drawing.Size(392, 16)
        Me.panScroll.TabIndex = 0
        '
        'drabetroScroller
        '
        Me.Controls.Add(Me.panScroll)
        Me.Name = "drabetroScroller"
        Me.Size = New System.Drawing.Size(392, 16)
        Me.panScroll.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
