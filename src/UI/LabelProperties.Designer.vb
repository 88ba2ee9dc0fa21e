Option Strict Off
Option Explicit On
Namespace UI
<System.ComponentModel.ToolboxItem(False), System.ComponentModel.Browsable(False), System.ComponentModel.DesignTimeVisible(False)> Partial Public NotInheritable Class LabelProperties
	Inherits System.Windows.Forms.UserControl
	
	'UserControl overrides Dispose to clean up the component list.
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
	
    Private WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Private WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Private WithEvents Label2 As System.Windows.Forms.Label
	Private WithEvents Label3 As System.Windows.Forms.Label
	Private WithEvents LabelBorderstyle As System.Windows.Forms.Label
	Private WithEvents LabelBorderColor As System.Windows.Forms.Label
	Private WithEvents LabelCharacters As System.Windows.Forms.Label
	Private WithEvents LabelAngle As System.Windows.Forms.Label
	Private WithEvents LabelFontColor As System.Windows.Forms.Label
	Private WithEvents LabelFontSize As System.Windows.Forms.Label
	Private WithEvents LabelBaseline As System.Windows.Forms.Label
	Friend WithEvents CheckVisible As System.Windows.Forms.CheckBox
	Friend WithEvents ComboParameter As System.Windows.Forms.ComboBox
	Friend WithEvents ComboPosition As System.Windows.Forms.ComboBox
	Friend WithEvents ComboFont As System.Windows.Forms.ComboBox
	Friend WithEvents CheckOverlaps As System.Windows.Forms.CheckBox
	Friend WithEvents CheckPointSize As System.Windows.Forms.CheckBox
	Friend WithEvents CheckBold As System.Windows.Forms.CheckBox
	Friend WithEvents CheckItalic As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBorder As System.Windows.Forms.ComboBox
    Friend WithEvents CheckUnderline As System.Windows.Forms.CheckBox
    Friend WithEvents TextAngleChar As System.Windows.Forms.TextBox
    Friend WithEvents TextAngleBase As System.Windows.Forms.TextBox
    Friend WithEvents ComboFontSize As System.Windows.Forms.ComboBox
    Friend WithEvents ColorFont As System.Windows.Forms.Panel
    Friend WithEvents CheckStrike As System.Windows.Forms.CheckBox
    Friend WithEvents ColorBorder As System.Windows.Forms.Panel
    Friend WithEvents ColorBackground As System.Windows.Forms.Panel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.CheckVisible = New System.Windows.Forms.CheckBox
		Me.ComboParameter = New System.Windows.Forms.ComboBox
		Me.ComboPosition = New System.Windows.Forms.ComboBox
		Me.GroupBox1 = New System.Windows.Forms.GroupBox
		Me.LabelBorderstyle = New System.Windows.Forms.Label
        Me.ComboBorder = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.ColorBorder = New System.Windows.Forms.Panel
        Me.ColorBackground = New System.Windows.Forms.Panel
        Me.LabelBorderColor = New System.Windows.Forms.Label
        Me.CheckOverlaps = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.TextAngleChar = New System.Windows.Forms.TextBox
        Me.TextAngleBase = New System.Windows.Forms.TextBox
        Me.LabelCharacters = New System.Windows.Forms.Label
        Me.LabelBaseline = New System.Windows.Forms.Label
        Me.LabelAngle = New System.Windows.Forms.Label
        Me.CheckStrike = New System.Windows.Forms.CheckBox
        Me.CheckUnderline = New System.Windows.Forms.CheckBox
        Me.CheckItalic = New System.Windows.Forms.CheckBox
        Me.CheckBold = New System.Windows.Forms.CheckBox
        Me.ColorFont = New System.Windows.Forms.Panel
        Me.ComboFontSize = New System.Windows.Forms.ComboBox
        Me.LabelFontColor = New System.Windows.Forms.Label
        Me.LabelFontSize = New System.Windows.Forms.Label
        Me.CheckPointSize = New System.Windows.Forms.CheckBox
        Me.ComboFont = New System.Windows.Forms.ComboBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'CheckVisible
        '
        Me.CheckVisible.Location = New System.Drawing.Point(16, 8)
        Me.CheckVisible.Name = "CheckVisible"
        Me.CheckVisible.Size = New System.Drawing.Size(160, 24)
        Me.CheckVisible.TabIndex = 2
        Me.CheckVisible.Text = "Text labels visible"
        '
        'ComboParameter
        '
        Me.ComboParameter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboParameter.Location = New System.Drawing.Point(16, 40)
        Me.ComboParameter.Name = "ComboParameter"
        Me.ComboParameter.Size = New System.Drawing.Size(168, 21)
        Me.ComboParameter.TabIndex = 3
        '
        'ComboPosition
        '
        Me.ComboPosition.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboPosition.Items.AddRange(New Object() {"Above", "Aside", "Center"})
        Me.ComboPosition.Location = New System.Drawing.Point(16, 64)
        Me.ComboPosition.Name = "ComboPosition"
        Me.ComboPosition.Size = New System.Drawing.Size(168, 21)
        Me.ComboPosition.TabIndex = 4
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LabelBorderstyle)
        Me.GroupBox1.Controls.Add(Me.ComboBorder)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.ColorBorder)
        Me.GroupBox1.Controls.Add(Me.ColorBackground)
        Me.GroupBox1.Controls.Add(Me.LabelBorderColor)
        Me.GroupBox1.Controls.Add(Me.CheckOverlaps)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 104)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(184, 184)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Label Background"
        '
        'LabelBorderstyle
        '
        Me.LabelBorderstyle.AutoSize = True
        Me.LabelBorderstyle.Location = New System.Drawing.Point(16, 56)
        Me.LabelBorderstyle.Name = "LabelBorderstyle"
        Me.LabelBorderstyle.Size = New System.Drawing.Size(135, 16)
        Me.LabelBorderstyle.TabIndex = 32
        Me.LabelBorderstyle.Text = "Background / Border type:"
        Me.LabelBorderstyle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBorder
        '
        Me.ComboBorder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBorder.Items.AddRange(New Object() {"None / Transparent", "Rectangle", "Rounded rectangle", "Oval", "Halo effect (edges)"})
        Me.ComboBorder.Location = New System.Drawing.Point(16, 72)
        Me.ComboBorder.Name = "ComboBorder"
        Me.ComboBorder.Size = New System.Drawing.Size(152, 21)
        Me.ComboBorder.TabIndex = 31
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(64, 144)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 16)
        Me.Label3.TabIndex = 30
        Me.Label3.Text = "Border"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(64, 120)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 16)
        Me.Label2.TabIndex = 29
        Me.Label2.Text = "Background"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'ColorBorder
        '
        Me.ColorBorder.BackColor = System.Drawing.SystemColors.Window
        Me.ColorBorder.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ColorBorder.Location = New System.Drawing.Point(16, 144)
        Me.ColorBorder.Name = "ColorBorder"
        Me.ColorBorder.Size = New System.Drawing.Size(40, 21)
        Me.ColorBorder.TabIndex = 28
        '
        'ColorBackground
        '
        Me.ColorBackground.BackColor = System.Drawing.SystemColors.Window
        Me.ColorBackground.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ColorBackground.Location = New System.Drawing.Point(16, 120)
        Me.ColorBackground.Name = "ColorBackground"
        Me.ColorBackground.Size = New System.Drawing.Size(40, 21)
        Me.ColorBackground.TabIndex = 26
        '
        'LabelBorderColor
        '
        Me.LabelBorderColor.AutoSize = True
        Me.LabelBorderColor.Location = New System.Drawing.Point(16, 104)
        Me.LabelBorderColor.Name = "LabelBorderColor"
        Me.LabelBorderColor.Size = New System.Drawing.Size(34, 16)
        Me.LabelBorderColor.TabIndex = 27
        Me.LabelBorderColor.Text = "Color:"
        Me.LabelBorderColor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckOverlaps
        '
        Me.CheckOverlaps.Location = New System.Drawing.Point(16, 24)
        Me.CheckOverlaps.Name = "CheckOverlaps"
        Me.CheckOverlaps.Size = New System.Drawing.Size(136, 24)
        Me.CheckOverlaps.TabIndex = 14
        Me.CheckOverlaps.Text = "Avoid overlaps"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TextAngleChar)
        Me.GroupBox2.Controls.Add(Me.TextAngleBase)
        Me.GroupBox2.Controls.Add(Me.LabelCharacters)
        Me.GroupBox2.Controls.Add(Me.LabelBaseline)
        Me.GroupBox2.Controls.Add(Me.LabelAngle)
        Me.GroupBox2.Controls.Add(Me.CheckStrike)
        Me.GroupBox2.Controls.Add(Me.CheckUnderline)
        Me.GroupBox2.Controls.Add(Me.CheckItalic)
        Me.GroupBox2.Controls.Add(Me.CheckBold)
        Me.GroupBox2.Controls.Add(Me.ColorFont)
        Me.GroupBox2.Controls.Add(Me.ComboFontSize)
        Me.GroupBox2.Controls.Add(Me.LabelFontColor)
        Me.GroupBox2.Controls.Add(Me.LabelFontSize)
        Me.GroupBox2.Controls.Add(Me.CheckPointSize)
        Me.GroupBox2.Controls.Add(Me.ComboFont)
        Me.GroupBox2.Location = New System.Drawing.Point(200, 16)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(224, 272)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Font style"
        '
        'TextAngleChar
        '
        Me.TextAngleChar.Location = New System.Drawing.Point(16, 232)
        Me.TextAngleChar.Name = "TextAngleChar"
        Me.TextAngleChar.Size = New System.Drawing.Size(64, 20)
        Me.TextAngleChar.TabIndex = 38
        Me.TextAngleChar.Text = "0"
        '
        'TextAngleBase
        '
        Me.TextAngleBase.Location = New System.Drawing.Point(16, 208)
        Me.TextAngleBase.Name = "TextAngleBase"
        Me.TextAngleBase.Size = New System.Drawing.Size(64, 20)
        Me.TextAngleBase.TabIndex = 37
        Me.TextAngleBase.Text = "0"
        '
        'LabelCharacters
        '
        Me.LabelCharacters.AutoSize = True
        Me.LabelCharacters.Location = New System.Drawing.Point(88, 232)
        Me.LabelCharacters.Name = "LabelCharacters"
        Me.LabelCharacters.Size = New System.Drawing.Size(60, 16)
        Me.LabelCharacters.TabIndex = 36
        Me.LabelCharacters.Text = "Characters"
        Me.LabelCharacters.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LabelBaseline
        '
        Me.LabelBaseline.AutoSize = True
        Me.LabelBaseline.Location = New System.Drawing.Point(88, 208)
        Me.LabelBaseline.Name = "LabelBaseline"
        Me.LabelBaseline.Size = New System.Drawing.Size(51, 16)
        Me.LabelBaseline.TabIndex = 35
        Me.LabelBaseline.Text = "Baseline "
        Me.LabelBaseline.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LabelAngle
        '
        Me.LabelAngle.AutoSize = True
        Me.LabelAngle.Location = New System.Drawing.Point(16, 192)
        Me.LabelAngle.Name = "LabelAngle"
        Me.LabelAngle.Size = New System.Drawing.Size(66, 16)
        Me.LabelAngle.TabIndex = 33
        Me.LabelAngle.Text = "Angle: (deg)"
        Me.LabelAngle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckStrike
        '
        Me.CheckStrike.Location = New System.Drawing.Point(104, 160)
        Me.CheckStrike.Name = "CheckStrike"
        Me.CheckStrike.Size = New System.Drawing.Size(112, 24)
        Me.CheckStrike.TabIndex = 31
        Me.CheckStrike.Text = "Strikethrough"
        '
        'CheckUnderline
        '
        Me.CheckUnderline.Location = New System.Drawing.Point(104, 136)
        Me.CheckUnderline.Name = "CheckUnderline"
        Me.CheckUnderline.Size = New System.Drawing.Size(112, 24)
        Me.CheckUnderline.TabIndex = 30
        Me.CheckUnderline.Text = "Underline"
        '
        'CheckItalic
        '
        Me.CheckItalic.Location = New System.Drawing.Point(16, 160)
        Me.CheckItalic.Name = "CheckItalic"
        Me.CheckItalic.Size = New System.Drawing.Size(80, 24)
        Me.CheckItalic.TabIndex = 29
        Me.CheckItalic.Text = "Italic"
        '
        'CheckBold
        '
        Me.CheckBold.Location = New System.Drawing.Point(16, 136)
        Me.CheckBold.Name = "CheckBold"
        Me.CheckBold.Size = New System.Drawing.Size(80, 24)
        Me.CheckBold.TabIndex = 28
        Me.CheckBold.Text = "Bold"
        '
        'ColorFont
        '
        Me.ColorFont.BackColor = System.Drawing.SystemColors.Window
        Me.ColorFont.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ColorFont.Location = New System.Drawing.Point(16, 104)
        Me.ColorFont.Name = "ColorFont"
        Me.ColorFont.Size = New System.Drawing.Size(40, 21)
        Me.ColorFont.TabIndex = 24
        '
        'ComboFontSize
        '
        Me.ComboFontSize.Items.AddRange(New Object() {"6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "24"})
        Me.ComboFontSize.Location = New System.Drawing.Point(72, 104)
        Me.ComboFontSize.Name = "ComboFontSize"
        Me.ComboFontSize.Size = New System.Drawing.Size(56, 21)
        Me.ComboFontSize.TabIndex = 26
        '
        'LabelFontColor
        '
        Me.LabelFontColor.AutoSize = True
        Me.LabelFontColor.Location = New System.Drawing.Point(16, 88)
        Me.LabelFontColor.Name = "LabelFontColor"
        Me.LabelFontColor.Size = New System.Drawing.Size(34, 16)
        Me.LabelFontColor.TabIndex = 25
        Me.LabelFontColor.Text = "Color:"
        Me.LabelFontColor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelFontSize
        '
        Me.LabelFontSize.AutoSize = True
        Me.LabelFontSize.Location = New System.Drawing.Point(80, 88)
        Me.LabelFontSize.Name = "LabelFontSize"
        Me.LabelFontSize.Size = New System.Drawing.Size(29, 16)
        Me.LabelFontSize.TabIndex = 27
        Me.LabelFontSize.Text = "Size:"
        Me.LabelFontSize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckPointSize
        '
        Me.CheckPointSize.Location = New System.Drawing.Point(16, 56)
        Me.CheckPointSize.Name = "CheckPointSize"
        Me.CheckPointSize.Size = New System.Drawing.Size(192, 24)
        Me.CheckPointSize.TabIndex = 11
        Me.CheckPointSize.Text = "Use point symbol size for font"
        '
        'ComboFont
        '
        Me.ComboFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFont.Location = New System.Drawing.Point(16, 24)
        Me.ComboFont.Name = "ComboFont"
        Me.ComboFont.Size = New System.Drawing.Size(192, 21)
        Me.ComboFont.TabIndex = 8
        '
        'LabelProperties
        '
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ComboPosition)
        Me.Controls.Add(Me.ComboParameter)
        Me.Controls.Add(Me.CheckVisible)
        Me.Name = "LabelProperties"
        Me.Size = New System.Drawing.Size(432, 296)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
