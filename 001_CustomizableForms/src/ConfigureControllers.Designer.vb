Partial Public Class ConfigureControllers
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.pnlAssemblyDetails = New System.Windows.Forms.Panel
        Me.btnOK = New System.Windows.Forms.Button
        Me.cboControllers = New System.Windows.Forms.ComboBox
        Me.lblControllerName = New System.Windows.Forms.Label
        Me.btnAssemblyPicker = New System.Windows.Forms.Button
        Me.txtAssembly = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnlAssemblyDetails.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlAssemblyDetails
        '
        Me.pnlAssemblyDetails.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlAssemblyDetails.Controls.Add(Me.btnOK)
        Me.pnlAssemblyDetails.Controls.Add(Me.cboControllers)
        Me.pnlAssemblyDetails.Controls.Add(Me.lblControllerName)
        Me.pnlAssemblyDetails.Controls.Add(Me.btnAssemblyPicker)
        Me.pnlAssemblyDetails.Controls.Add(Me.txtAssembly)
        Me.pnlAssemblyDetails.Controls.Add(Me.Label1)
        Me.pnlAssemblyDetails.Location = New System.Drawing.Point(0, 0)
        Me.pnlAssemblyDetails.Name = "pnlAssemblyDetails"
        Me.pnlAssemblyDetails.Size = New System.Drawing.Size(552, 136)
        Me.pnlAssemblyDetails.TabIndex = 1
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(424, 88)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(88, 24)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "Add Controller"
        '
        'cboControllers
        '
        Me.cboControllers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboControllers.Location = New System.Drawing.Point(232, 56)
        Me.cboControllers.Name = "cboControllers"
        Me.cboControllers.Size = New System.Drawing.Size(256, 21)
        Me.cboControllers.TabIndex = 4
        '
        'lblControllerName
        '
        Me.lblControllerName.Location = New System.Drawing.Point(24, 56)
        Me.lblControllerName.Name = "lblControllerName"
        Me.lblControllerName.Size = New System.Drawing.Size(144, 24)
        Me.lblControllerName.TabIndex = 3
        Me.lblControllerName.Text = "Controller Name"
        '
        'btnAssemblyPicker
        '
        Me.btnAssemblyPicker.Location = New System.Drawing.Point(490, 18)
        Me.btnAssemblyPicker.Name = "btnAssemblyPicker"
        Me.btnAssemblyPicker.Size = New System.Drawing.Size(24, 17)
        Me.btnAssemblyPicker.TabIndex = 2
        Me.btnAssemblyPicker.Text = ".."
        '
        'txtAssembly
        '
        Me.txtAssembly.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAssembly.Location = New System.Drawing.Point(232, 16)
        Me.txtAssembly.Name = "txtAssembly"
        Me.txtAssembly.Size = New System.Drawing.Size(256, 20)
        Me.txtAssembly.TabIndex = 1
        Me.txtAssembly.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(144, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Assembly"
        '
        'ConfigureControllers
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(536, 118)
        Me.Controls.Add(Me.pnlAssemblyDetails)
        Me.Name = "ConfigureControllers"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add Controllers"
        Me.pnlAssemblyDetails.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents pnlAssemblyDetails As System.Windows.Forms.Panel
    Friend WithEvents cboControllers As System.Windows.Forms.ComboBox
    Friend WithEvents lblControllerName As System.Windows.Forms.Label
    Friend WithEvents btnAssemblyPicker As System.Windows.Forms.Button
    Friend WithEvents txtAssembly As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button

End Class
