Partial Class frmAbout
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer


    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdRegister As System.Windows.Forms.Button
    Friend WithEvents lblRegister As System.Windows.Forms.Label
    Friend WithEvents lblRegistered As System.Windows.Forms.Label
    Friend WithEvents cmdSupport As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAbout))
        Me.lblVersion = New System.Windows.Forms.Label
        Me.lblRegistered = New System.Windows.Forms.Label
        Me.lblRegister = New System.Windows.Forms.Label
        Me.cmdOk = New System.Windows.Forms.Button
        Me.cmdRegister = New System.Windows.Forms.Button
        Me.cmdSupport = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblVersion
        '
        Me.lblVersion.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(120, 48)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(80, 16)
        Me.lblVersion.TabIndex = 2
        Me.lblVersion.Text = "v1.1.1.1.1.1"
        '
        'lblRegistered
        '
        Me.lblRegistered.Location = New System.Drawing.Point(8, 64)
        Me.lblRegistered.Name = "lblRegistered"
        Me.lblRegistered.Size = New System.Drawing.Size(80, 16)
        Me.lblRegistered.TabIndex = 3
        Me.lblRegistered.Text = "Registered To:"
        Me.lblRegistered.Visible = False
        '
        'lblRegister
        '
        Me.lblRegister.Location = New System.Drawing.Point(88, 64)
        Me.lblRegister.Name = "lblRegister"
        Me.lblRegister.Size = New System.Drawing.Size(136, 16)
        Me.lblRegister.TabIndex = 4
        Me.lblRegister.Text = "Jane Sample"
        Me.lblRegister.Visible = False
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(16, 112)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(96, 24)
        Me.cmdOk.TabIndex = 5
        Me.cmdOk.Text = "&Ok"
        '
        'cmdRegister
        '
        Me.cmdRegister.Location = New System.Drawing.Point(128, 64)
        Me.cmdRegister.Name = "cmdRegister"
        Me.cmdRegister.Size = New System.Drawing.Size(96, 24)
        Me.cmdRegister.TabIndex = 6
        Me.cmdRegister.Text = "&Register"
        Me.cmdRegister.Visible = False
        '
        'cmdSupport
        '
        Me.cmdSupport.Location = New System.Drawing.Point(128, 112)
        Me.cmdSupport.Name = "cmdSupport"
        Me.cmdSupport.Size = New System.Drawing.Size(96, 24)
        Me.cmdSupport.TabIndex = 7
        Me.cmdSupport.Text = "&Support"
        Me.cmdSupport.Visible = False
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(200, 32)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "For technical support for this product, please email support@mail.example"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("MS Reference Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label2.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label2.Location = New System.Drawing.Point(32, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 21)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Grabber"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.Label1.Location = New System.Drawing.Point(0, -5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(216, 64)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Weather"
        '
        'frmAbout
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(240, 150)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdSupport)
        Me.Controls.Add(Me.cmdRegister)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.lblRegister)
        Me.Controls.Add(Me.lblRegistered)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbout"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "About Weather Grabber"
        Me.ResumeLayout(False)

    End Sub

End Class
