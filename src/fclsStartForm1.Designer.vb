Option Strict Off
Option Explicit On

Partial Class fclsStartForm1
	Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Friend WithEvents btnStart As System.Windows.Forms.Button
	Friend WithEvents btnExit As System.Windows.Forms.Button
	Friend WithEvents txtOutput As System.Windows.Forms.TextBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.btnStart = New System.Windows.Forms.Button
		Me.btnExit = New System.Windows.Forms.Button
		Me.txtOutput = New System.Windows.Forms.TextBox
		Me.SuspendLayout()
		'
		'btnStart
		'
		Me.btnStart.Location = New System.Drawing.Point(243, 481)
		Me.btnStart.Name = "btnStart"
		Me.btnStart.Size = New System.Drawing.Size(96, 32)
		Me.btnStart.TabIndex = 0
		Me.btnStart.Text = "Start"
		'
		'btnExit
		'
		Me.btnExit.Location = New System.Drawing.Point(371, 481)
		Me.btnExit.Name = "btnExit"
		Me.btnExit.Size = New System.Drawing.Size(96, 32)
		Me.btnExit.TabIndex = 1
		Me.btnExit.Text = "Exit"
		'
		'txtOutput
		'
		Me.txtOutput.AcceptsReturn = True
		Me.txtOutput.CausesValidation = False
		Me.txtOutput.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtOutput.HideSelection = False
		Me.txtOutput.Location = New System.Drawing.Point(16, 16)
		Me.txtOutput.Multiline = True
		Me.txtOutput.Name = "txtOutput"
		Me.txtOutput.ReadOnly = True
		Me.txtOutput.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtOutput.Size = New System.Drawing.Size(680, 450)
		Me.txtOutput.TabIndex = 2
		'
		'fclsStartForm1
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(712, 525)
		Me.Controls.Add(Me.txtOutput)
		Me.Controls.Add(Me.btnExit)
		Me.Controls.Add(Me.btnStart)
		Me.Name = "fclsStartForm1"
		Me.Text = "DLL Test"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub

#End Region

End Class
