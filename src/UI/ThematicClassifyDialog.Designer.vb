Namespace UI
	Partial Class ThematicClassifyDialog
		Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

		'Required by the Windows Form Designer
		Private components As System.ComponentModel.IContainer

		Friend WithEvents ComboCount As ComboBox
		Private WithEvents GroupBox1 As GroupBox
		Private WithEvents ButtonCancel As Button
		Private WithEvents ButtonOK As Button
		Private WithEvents ComboMethod As ComboBox
		Private WithEvents Label1 As Label
		Private WithEvents GroupBox2 As GroupBox
		Private WithEvents Label2 As Label
		Private WithEvents Label3 As Label
		Private WithEvents TextMinimum As TextBox
		Private WithEvents TextInterval As TextBox
		Private WithEvents Label4 As Label
		Private WithEvents TextMaximum As TextBox
		Private WithEvents Label5 As Label
		Private WithEvents ColorMax As Panel
		Private WithEvents ColorMin As Panel

		Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
			If disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
			MyBase.Dispose(disposing)
		End Sub

		' NOTE: The following procedure is required by the Windows Form Designer
		' It can be modified using the Windows Form Designer.  
		' Do not modify it using the code editor.
		<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
			Me.GroupBox1 = New System.Windows.Forms.GroupBox
			Me.GroupBox2 = New System.Windows.Forms.GroupBox
			Me.ColorMax = New System.Windows.Forms.Panel
			Me.ColorMin = New System.Windows.Forms.Panel
			Me.TextMaximum = New System.Windows.Forms.TextBox
			Me.Label5 = New System.Windows.Forms.Label
			Me.TextInterval = New System.Windows.Forms.TextBox
			Me.Label4 = New System.Windows.Forms.Label
			Me.TextMinimum = New System.Windows.Forms.TextBox
			Me.Label3 = New System.Windows.Forms.Label
			Me.Label2 = New System.Windows.Forms.Label
			Me.ComboCount = New System.Windows.Forms.ComboBox
			Me.ComboMethod = New System.Windows.Forms.ComboBox
			Me.Label1 = New System.Windows.Forms.Label
			Me.ButtonCancel = New System.Windows.Forms.Button
			Me.ButtonOK = New System.Windows.Forms.Button
			Me.GroupBox1.SuspendLayout()
			Me.GroupBox2.SuspendLayout()
			Me.SuspendLayout()
			'
			'GroupBox1
			'
			Me.GroupBox1.Controls.Add(Me.GroupBox2)
			Me.GroupBox1.Controls.Add(Me.ComboMethod)
			Me.GroupBox1.Controls.Add(Me.Label1)
			Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
			Me.GroupBox1.Name = "GroupBox1"
			Me.GroupBox1.Size = New System.Drawing.Size(272, 224)
			Me.GroupBox1.TabIndex = 0
			Me.GroupBox1.TabStop = False
			Me.GroupBox1.Text = "Data classification"
			'
			'GroupBox2
			'
			Me.GroupBox2.Controls.Add(Me.ColorMax)
			Me.GroupBox2.Controls.Add(Me.ColorMin)
			Me.GroupBox2.Controls.Add(Me.TextMaximum)
			Me.GroupBox2.Controls.Add(Me.Label5)
			Me.GroupBox2.Controls.Add(Me.TextInterval)
			Me.GroupBox2.Controls.Add(Me.Label4)
			Me.GroupBox2.Controls.Add(Me.TextMinimum)
			Me.GroupBox2.Controls.Add(Me.Label3)
			Me.GroupBox2.Controls.Add(Me.Label2)
			Me.GroupBox2.Controls.Add(Me.ComboCount)
			Me.GroupBox2.Location = New System.Drawing.Point(16, 72)
			Me.GroupBox2.Name = "GroupBox2"
			Me.GroupBox2.Size = New System.Drawing.Size(240, 136)
			Me.GroupBox2.TabIndex = 2
			Me.GroupBox2.TabStop = False
			Me.GroupBox2.Text = "Equal interval (linear)"
			'
			'ColorMax
			'
			Me.ColorMax.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(128, Byte), CType(128, Byte))
			Me.ColorMax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
			Me.ColorMax.Location = New System.Drawing.Point(195, 80)
			Me.ColorMax.Name = "ColorMax"
			Me.ColorMax.Size = New System.Drawing.Size(32, 21)
			Me.ColorMax.TabIndex = 21
			'
			'ColorMin
			'
			Me.ColorMin.BackColor = System.Drawing.Color.FromArgb(CType(192, Byte), CType(255, Byte), CType(255, Byte))
			Me.ColorMin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
			Me.ColorMin.Location = New System.Drawing.Point(195, 56)
			Me.ColorMin.Name = "ColorMin"
			Me.ColorMin.Size = New System.Drawing.Size(32, 21)
			Me.ColorMin.TabIndex = 20
			'
			'TextMaximum
			'
			Me.TextMaximum.Location = New System.Drawing.Point(104, 80)
			Me.TextMaximum.Name = "TextMaximum"
			Me.TextMaximum.Size = New System.Drawing.Size(88, 20)
			Me.TextMaximum.TabIndex = 8
			Me.TextMaximum.Text = ""
			'
			'Label5
			'
			Me.Label5.Location = New System.Drawing.Point(8, 80)
			Me.Label5.Name = "Label5"
			Me.Label5.Size = New System.Drawing.Size(88, 24)
			Me.Label5.TabIndex = 7
			Me.Label5.Text = "Maximum:"
			Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
			'
			'TextInterval
			'
			Me.TextInterval.Location = New System.Drawing.Point(104, 104)
			Me.TextInterval.Name = "TextInterval"
			Me.TextInterval.Size = New System.Drawing.Size(88, 20)
			Me.TextInterval.TabIndex = 6
			Me.TextInterval.Text = ""
			'
			'Label4
			'
			Me.Label4.Location = New System.Drawing.Point(8, 104)
			Me.Label4.Name = "Label4"
			Me.Label4.Size = New System.Drawing.Size(88, 24)
			Me.Label4.TabIndex = 5
			Me.Label4.Text = "Interval:"
			Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
			'
			'TextMinimum
			'
			Me.TextMinimum.Location = New System.Drawing.Point(104, 56)
			Me.TextMinimum.Name = "TextMinimum"
			Me.TextMinimum.Size = New System.Drawing.Size(88, 20)
			Me.TextMinimum.TabIndex = 4
			Me.TextMinimum.Text = ""
			'
			'Label3
			'
			Me.Label3.Location = New System.Drawing.Point(8, 56)
			Me.Label3.Name = "Label3"
			Me.Label3.Size = New System.Drawing.Size(88, 24)
			Me.Label3.TabIndex = 3
			Me.Label3.Text = "Minimum:"
			Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
			'
			'Label2
			'
			Me.Label2.Location = New System.Drawing.Point(8, 24)
			Me.Label2.Name = "Label2"
			Me.Label2.Size = New System.Drawing.Size(128, 24)
			Me.Label2.TabIndex = 2
			Me.Label2.Text = "Nr. of Intervals (max)"
			Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
			'
			'ComboCount
			'
			Me.ComboCount.Items.AddRange(New Object() {"5", "10", "15", "20", "25"})
			Me.ComboCount.Location = New System.Drawing.Point(144, 24)
			Me.ComboCount.Name = "ComboCount"
			Me.ComboCount.Size = New System.Drawing.Size(48, 21)
			Me.ComboCount.TabIndex = 0
			Me.ComboCount.Text = "10"
			'
			'ComboMethod
			'
			Me.ComboMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
			Me.ComboMethod.Items.AddRange(New Object() {"Automatic (linear)", "Equal interval (linear)"})
			Me.ComboMethod.Location = New System.Drawing.Point(16, 40)
			Me.ComboMethod.Name = "ComboMethod"
			Me.ComboMethod.Size = New System.Drawing.Size(240, 21)
			Me.ComboMethod.TabIndex = 0
			'
			'Label1
			'
			Me.Label1.Location = New System.Drawing.Point(16, 24)
			Me.Label1.Name = "Label1"
			Me.Label1.Size = New System.Drawing.Size(100, 16)
			Me.Label1.TabIndex = 1
			Me.Label1.Text = "Method:"
			'
			'ButtonCancel
			'
			Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
			Me.ButtonCancel.Location = New System.Drawing.Point(200, 240)
			Me.ButtonCancel.Name = "ButtonCancel"
			Me.ButtonCancel.TabIndex = 6
			Me.ButtonCancel.Text = "Cancel"
			'
			'ButtonOK
			'
			Me.ButtonOK.DialogResult = System.Windows.Forms.DialogResult.OK
			Me.ButtonOK.Location = New System.Drawing.Point(120, 240)
			Me.ButtonOK.Name = "ButtonOK"
			Me.ButtonOK.TabIndex = 5
			Me.ButtonOK.Text = "OK"
			'
			'ThematicClassifyDialog
			'
			Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
			Me.ClientSize = New System.Drawing.Size(290, 272)
			Me.Controls.Add(Me.ButtonCancel)
			Me.Controls.Add(Me.ButtonOK)
			Me.Controls.Add(Me.GroupBox1)
			Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
			Me.MaximizeBox = False
			Me.MinimizeBox = False
			Me.Name = "ThematicClassifyDialog"
			Me.ShowInTaskbar = False
			Me.Text = "Classify Thematic Data"
			Me.GroupBox1.ResumeLayout(False)
			Me.GroupBox2.ResumeLayout(False)
			Me.ResumeLayout(False)

		End Sub

#End Region

	End Class
End Namespace
