Partial Class FormConfigurator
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
    Friend WithEvents pnlAssemblyDetails As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tpEvents As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnAssemblyPicker As System.Windows.Forms.Button
    Friend WithEvents lblFormName As System.Windows.Forms.Label
    Friend WithEvents cboForms As System.Windows.Forms.ComboBox
    Friend WithEvents txtAssembly As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents tpControllers As System.Windows.Forms.TabPage
    Friend WithEvents btnNewController As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents lvwControllers As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvwEvents As System.Windows.Forms.ListView
    Friend WithEvents btnDeleteEventDetails As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlAssemblyDetails = New System.Windows.Forms.Panel()
        Me.cboForms = New System.Windows.Forms.ComboBox()
        Me.lblFormName = New System.Windows.Forms.Label()
        Me.btnAssemblyPicker = New System.Windows.Forms.Button()
        Me.txtAssembly = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tpControllers = New System.Windows.Forms.TabPage()
        Me.lvwControllers = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.btnNewController = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.tpEvents = New System.Windows.Forms.TabPage()
        Me.lvwEvents = New System.Windows.Forms.ListView()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader()
        Me.btnDeleteEventDetails = New System.Windows.Forms.Button()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.pnlAssemblyDetails.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tpControllers.SuspendLayout()
        Me.tpEvents.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlAssemblyDetails
        '
        Me.pnlAssemblyDetails.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlAssemblyDetails.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlAssemblyDetails.Controls.Add(Me.cboForms)
        Me.pnlAssemblyDetails.Controls.Add(Me.lblFormName)
        Me.pnlAssemblyDetails.Controls.Add(Me.btnAssemblyPicker)
        Me.pnlAssemblyDetails.Controls.Add(Me.txtAssembly)
        Me.pnlAssemblyDetails.Controls.Add(Me.Label1)
        Me.pnlAssemblyDetails.Location = New System.Drawing.Point(8, 16)
        Me.pnlAssemblyDetails.Name = "pnlAssemblyDetails"
        Me.pnlAssemblyDetails.Size = New System.Drawing.Size(608, 104)
        Me.pnlAssemblyDetails.TabIndex = 0
        '
        'cboForms
        '
        Me.cboForms.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboForms.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboForms.Location = New System.Drawing.Point(232, 56)
        Me.cboForms.Name = "cboForms"
        Me.cboForms.Size = New System.Drawing.Size(320, 21)
        Me.cboForms.TabIndex = 2
        '
        'lblFormName
        '
        Me.lblFormName.Location = New System.Drawing.Point(24, 72)
        Me.lblFormName.Name = "lblFormName"
        Me.lblFormName.Size = New System.Drawing.Size(144, 24)
        Me.lblFormName.TabIndex = 3
        Me.lblFormName.Text = "FormName"
        '
        'btnAssemblyPicker
        '
        Me.btnAssemblyPicker.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAssemblyPicker.Location = New System.Drawing.Point(545, 19)
        Me.btnAssemblyPicker.Name = "btnAssemblyPicker"
        Me.btnAssemblyPicker.Size = New System.Drawing.Size(24, 16)
        Me.btnAssemblyPicker.TabIndex = 1
        Me.btnAssemblyPicker.Text = ".."
        '
        'txtAssembly
        '
        Me.txtAssembly.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAssembly.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAssembly.Location = New System.Drawing.Point(232, 16)
        Me.txtAssembly.Name = "txtAssembly"
        Me.txtAssembly.Size = New System.Drawing.Size(312, 20)
        Me.txtAssembly.TabIndex = 0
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
        'Panel2
        '
        Me.Panel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.TabControl1)
        Me.Panel2.Location = New System.Drawing.Point(6, 128)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(610, 296)
        Me.Panel2.TabIndex = 1
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.tpControllers)
        Me.TabControl1.Controls.Add(Me.tpEvents)
        Me.TabControl1.Location = New System.Drawing.Point(8, 16)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(592, 264)
        Me.TabControl1.TabIndex = 0
        '
        'tpControllers
        '
        Me.tpControllers.Controls.Add(Me.lvwControllers)
        Me.tpControllers.Controls.Add(Me.btnNewController)
        Me.tpControllers.Controls.Add(Me.btnDelete)
        Me.tpControllers.Location = New System.Drawing.Point(4, 22)
        Me.tpControllers.Name = "tpControllers"
        Me.tpControllers.Size = New System.Drawing.Size(584, 238)
        Me.tpControllers.TabIndex = 0
        Me.tpControllers.Text = "Controllers"
        '
        'lvwControllers
        '
        Me.lvwControllers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwControllers.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvwControllers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lvwControllers.FullRowSelect = True
        Me.lvwControllers.GridLines = True
        Me.lvwControllers.Location = New System.Drawing.Point(8, 8)
        Me.lvwControllers.Name = "lvwControllers"
        Me.lvwControllers.Size = New System.Drawing.Size(568, 192)
        Me.lvwControllers.TabIndex = 0
        Me.lvwControllers.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Controller Type Name"
        Me.ColumnHeader1.Width = 250
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Assembly Path"
        Me.ColumnHeader2.Width = 312
        '
        'btnNewController
        '
        Me.btnNewController.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNewController.Location = New System.Drawing.Point(496, 208)
        Me.btnNewController.Name = "btnNewController"
        Me.btnNewController.Size = New System.Drawing.Size(80, 24)
        Me.btnNewController.TabIndex = 3
        Me.btnNewController.Text = "New"
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.Location = New System.Drawing.Point(416, 208)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(80, 24)
        Me.btnDelete.TabIndex = 1
        Me.btnDelete.Text = "Delete"
        '
        'tpEvents
        '
        Me.tpEvents.Controls.Add(Me.lvwEvents)
        Me.tpEvents.Controls.Add(Me.btnDeleteEventDetails)
        Me.tpEvents.Controls.Add(Me.btnNew)
        Me.tpEvents.Location = New System.Drawing.Point(4, 22)
        Me.tpEvents.Name = "tpEvents"
        Me.tpEvents.Size = New System.Drawing.Size(584, 238)
        Me.tpEvents.TabIndex = 1
        Me.tpEvents.Text = "Events Mapping"
        '
        'lvwEvents
        '
        Me.lvwEvents.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwEvents.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvwEvents.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7})
        Me.lvwEvents.FullRowSelect = True
        Me.lvwEvents.GridLines = True
        Me.lvwEvents.Location = New System.Drawing.Point(9, 9)
        Me.lvwEvents.Name = "lvwEvents"
        Me.lvwEvents.Size = New System.Drawing.Size(568, 191)
        Me.lvwEvents.TabIndex = 0
        Me.lvwEvents.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "FormName"
        Me.ColumnHeader3.Width = 111
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "ControlName"
        Me.ColumnHeader4.Width = 130
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "EventName"
        Me.ColumnHeader5.Width = 111
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Controller"
        Me.ColumnHeader6.Width = 127
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Subroutine"
        Me.ColumnHeader7.Width = 150
        '
        'btnDeleteEventDetails
        '
        Me.btnDeleteEventDetails.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDeleteEventDetails.Location = New System.Drawing.Point(415, 208)
        Me.btnDeleteEventDetails.Name = "btnDeleteEventDetails"
        Me.btnDeleteEventDetails.Size = New System.Drawing.Size(80, 24)
        Me.btnDeleteEventDetails.TabIndex = 0
        Me.btnDeleteEventDetails.Text = "Delete"
        '
        'btnNew
        '
        Me.btnNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNew.Location = New System.Drawing.Point(496, 208)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(80, 24)
        Me.btnNew.TabIndex = 10
        Me.btnNew.Text = "New"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.RestoreDirectory = True
        '
        'FormConfigurator
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(624, 438)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.pnlAssemblyDetails)
        Me.Name = "FormConfigurator"
        Me.Text = "FormConfigurator"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnlAssemblyDetails.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tpControllers.ResumeLayout(False)
        Me.tpEvents.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
