<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SourceFieldSelector
	Inherits System.Windows.Forms.Form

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
		Me.ListView1 = New System.Windows.Forms.ListView
		Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
		Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
		Me.Panel1 = New System.Windows.Forms.Panel
		Me.lnkEsc = New System.Windows.Forms.LinkLabel
		Me.Label1 = New System.Windows.Forms.Label
		Me.Panel1.SuspendLayout()
		Me.SuspendLayout()
		'
		'ListView1
		'
		Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
		Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.ListView1.FullRowSelect = True
		Me.ListView1.HideSelection = False
		Me.ListView1.Location = New System.Drawing.Point(0, 24)
		Me.ListView1.Name = "ListView1"
		Me.ListView1.Size = New System.Drawing.Size(322, 351)
		Me.ListView1.TabIndex = 1
		Me.ListView1.UseCompatibleStateImageBehavior = False
		Me.ListView1.View = System.Windows.Forms.View.Details
		'
		'ColumnHeader1
		'
		Me.ColumnHeader1.Text = "Source File Position:"
		Me.ColumnHeader1.Width = 113
		'
		'ColumnHeader2
		'
		Me.ColumnHeader2.Text = "Source File Header or Example:"
		Me.ColumnHeader2.Width = 204
		'
		'Panel1
		'
		Me.Panel1.Controls.Add(Me.lnkEsc)
		Me.Panel1.Controls.Add(Me.Label1)
		Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
		Me.Panel1.Location = New System.Drawing.Point(0, 0)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(322, 24)
		Me.Panel1.TabIndex = 2
		'
		'lnkEsc
		'
		Me.lnkEsc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lnkEsc.AutoSize = True
		Me.lnkEsc.Location = New System.Drawing.Point(248, 8)
		Me.lnkEsc.Name = "lnkEsc"
		Me.lnkEsc.Size = New System.Drawing.Size(67, 13)
		Me.lnkEsc.TabIndex = 1
		Me.lnkEsc.TabStop = True
		Me.lnkEsc.Text = "Esc - Cancel"
		Me.lnkEsc.Visible = False
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Location = New System.Drawing.Point(8, 8)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(184, 13)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "Double click an item to add/remove it"
		'
		'SourceFieldSelector
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.lnkEsc
		Me.ClientSize = New System.Drawing.Size(322, 375)
		Me.Controls.Add(Me.ListView1)
		Me.Controls.Add(Me.Panel1)
		Me.Name = "SourceFieldSelector"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Source File Field Selector"
		Me.Panel1.ResumeLayout(False)
		Me.Panel1.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents ListView1 As System.Windows.Forms.ListView
	Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
	Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents lnkEsc As System.Windows.Forms.LinkLabel
End Class
