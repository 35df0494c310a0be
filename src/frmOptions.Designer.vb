<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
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
		Me.lblProduct = New System.Windows.Forms.Label()
		Me.lblPresentation = New System.Windows.Forms.Label()
		Me.txtPresentation = New System.Windows.Forms.TextBox()
		Me.btnBrowse = New System.Windows.Forms.Button()
		Me.chkEndOnKeyboard = New System.Windows.Forms.CheckBox()
		Me.chkEndOnMouse = New System.Windows.Forms.CheckBox()
		Me.cboStartMode = New System.Windows.Forms.ComboBox()
		Me.btnOK = New System.Windows.Forms.Button()
		Me.btnCancel = New System.Windows.Forms.Button()
		Me.dlgOpen = New System.Windows.Forms.OpenFileDialog()
		Me.SuspendLayout()
		'
		'lblProduct
		'
		Me.lblProduct.AutoSize = True
		Me.lblProduct.Location = New System.Drawing.Point(12, 12)
		Me.lblProduct.Name = "lblProduct"
		'
		'lblPresentation
		'
		Me.lblPresentation.AutoSize = True
		Me.lblPresentation.Location = New System.Drawing.Point(12, 40)
		Me.lblPresentation.Name = "lblPresentation"
		Me.lblPresentation.Text = "Presentation:"
		'
		'txtPresentation
		'
		Me.txtPresentation.Location = New System.Drawing.Point(12, 58)
		Me.txtPresentation.Name = "txtPresentation"
		Me.txtPresentation.Size = New System.Drawing.Size(290, 20)
		'
		'btnBrowse
		'
		Me.btnBrowse.Location = New System.Drawing.Point(308, 56)
		Me.btnBrowse.Name = "btnBrowse"
		Me.btnBrowse.Text = "Browse..."
		'
		'chkEndOnKeyboard
		'
		Me.chkEndOnKeyboard.AutoSize = True
		Me.chkEndOnKeyboard.Location = New System.Drawing.Point(12, 90)
		Me.chkEndOnKeyboard.Name = "chkEndOnKeyboard"
		Me.chkEndOnKeyboard.Text = "End on keyboard"
		'
		'chkEndOnMouse
		'
		Me.chkEndOnMouse.AutoSize = True
		Me.chkEndOnMouse.Location = New System.Drawing.Point(12, 113)
		Me.chkEndOnMouse.Name = "chkEndOnMouse"
		Me.chkEndOnMouse.Text = "End on mouse"
		'
		'cboStartMode
		'
		Me.cboStartMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboStartMode.Items.AddRange(New Object() {"PowerPoint", "PowerPoint Viewer", "The program of the file's type"})
		Me.cboStartMode.Location = New System.Drawing.Point(12, 140)
		Me.cboStartMode.Name = "cboStartMode"
		Me.cboStartMode.Size = New System.Drawing.Size(200, 21)
		'
		'btnOK
		'
		Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.btnOK.Location = New System.Drawing.Point(227, 175)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.Text = "OK"
		'
		'btnCancel
		'
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.Location = New System.Drawing.Point(308, 175)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Text = "Cancel"
		'
		'dlgOpen
		'
		Me.dlgOpen.Filter = "PowerPoint files|*.ppt;*.pptx;*.pps;*.ppsx|All files|*.*"
		'
		'frmOptions
		'
		Me.AcceptButton = Me.btnOK
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(395, 210)
		Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblProduct, Me.lblPresentation, Me.txtPresentation, Me.btnBrowse, Me.chkEndOnKeyboard, Me.chkEndOnMouse, Me.cboStartMode, Me.btnOK, Me.btnCancel})
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmOptions"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Settings"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents lblProduct As System.Windows.Forms.Label
	Friend WithEvents lblPresentation As System.Windows.Forms.Label
	Friend WithEvents txtPresentation As System.Windows.Forms.TextBox
	Friend WithEvents btnBrowse As System.Windows.Forms.Button
	Friend WithEvents chkEndOnKeyboard As System.Windows.Forms.CheckBox
	Friend WithEvents chkEndOnMouse As System.Windows.Forms.CheckBox
	Friend WithEvents cboStartMode As System.Windows.Forms.ComboBox
	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
End Class
