Option Explicit On

Namespace UI
Partial Public NotInheritable Class ThematicIsolines
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    Private WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Private WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Private WithEvents CheckIsolines As System.Windows.Forms.CheckBox
    Private WithEvents ComboLineStyle As System.Windows.Forms.ComboBox
    Private WithEvents ColorLine As System.Windows.Forms.Panel
    Private WithEvents ComboLineSize As System.Windows.Forms.ComboBox
    Private WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents Label5 As System.Windows.Forms.Label
    Private WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents TextBox1 As System.Windows.Forms.TextBox
    Private WithEvents CheckIsoLabels As System.Windows.Forms.CheckBox
    Private WithEvents CheckRangeColor As System.Windows.Forms.CheckBox
    Private WithEvents CheckItalic As System.Windows.Forms.CheckBox
    Private WithEvents CheckBold As System.Windows.Forms.CheckBox
    Private WithEvents ComboFont As System.Windows.Forms.ComboBox
    Private WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents Label6 As System.Windows.Forms.Label
    Private WithEvents CheckLabelAll As System.Windows.Forms.CheckBox
    Private WithEvents ComboDistance As System.Windows.Forms.ComboBox
    Private WithEvents ColorFont As System.Windows.Forms.Panel
    Private WithEvents ComboFontSize As System.Windows.Forms.ComboBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.CheckRangeColor = New System.Windows.Forms.CheckBox
        Me.ColorLine = New System.Windows.Forms.Panel
        Me.ComboLineSize = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.ComboLineStyle = New System.Windows.Forms.ComboBox
        Me.CheckIsolines = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.CheckLabelAll = New System.Windows.Forms.CheckBox
        Me.ColorFont = New System.Windows.Forms.Panel
        Me.ComboFontSize = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.ComboDistance = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.CheckItalic = New System.Windows.Forms.CheckBox
        Me.CheckBold = New System.Windows.Forms.CheckBox
        Me.ComboFont = New System.Windows.Forms.ComboBox
        Me.CheckIsoLabels = New System.Windows.Forms.CheckBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.CheckBox1)
        Me.GroupBox1.Controls.Add(Me.CheckRangeColor)
        Me.GroupBox1.Controls.Add(Me.ColorLine)
        Me.GroupBox1.Controls.Add(Me.ComboLineSize)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.ComboLineStyle)
        Me.GroupBox1.Controls.Add(Me.CheckIsolines)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(208, 216)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Lines"
        '
        'TextBox1
        '
        Me.TextBox1.Enabled = False
        Me.TextBox1.Location = New System.Drawing.Point(136, 184)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(48, 20)
        Me.TextBox1.TabIndex = 31
        Me.TextBox1.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 184)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 16)
        Me.Label1.TabIndex = 30
        Me.Label1.Text = "Maximum width (px):"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'CheckBox1
        '
        Me.CheckBox1.Enabled = False
        Me.CheckBox1.Location = New System.Drawing.Point(8, 136)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(184, 24)
        Me.CheckBox1.TabIndex = 29
        Me.CheckBox1.Text = "Use variable width"
        '
        'CheckRangeColor
        '
        Me.CheckRangeColor.Location = New System.Drawing.Point(8, 112)
        Me.CheckRangeColor.Name = "CheckRangeColor"
        Me.CheckRangeColor.Size = New System.Drawing.Size(184, 24)
        Me.CheckRangeColor.TabIndex = 28
        Me.CheckRangeColor.Text = "Use data range colors"
        '
        'ColorLine
        '
        Me.ColorLine.BackColor = System.Drawing.SystemColors.Window
        Me.ColorLine.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ColorLine.Location = New System.Drawing.Point(48, 80)
        Me.ColorLine.Name = "ColorLine"
        Me.ColorLine.Size = New System.Drawing.Size(40, 21)
        Me.ColorLine.TabIndex = 24
        '
        'ComboLineSize
        '
        Me.ComboLineSize.Items.AddRange(New Object() {"1 px", "2 px", "3 px", "4 px", "5 px"})
        Me.ComboLineSize.Location = New System.Drawing.Point(144, 80)
        Me.ComboLineSize.Name = "ComboLineSize"
        Me.ComboLineSize.Size = New System.Drawing.Size(48, 21)
        Me.ComboLineSize.TabIndex = 26
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(34, 16)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "Color:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(88, 80)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 16)
        Me.Label5.TabIndex = 27
        Me.Label5.Text = "Size (px):"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'ComboLineStyle
        '
        Me.ComboLineStyle.Items.AddRange(New Object() {"Solid", "Dash", "Dot", "Dash-Dot", "Dash-Dot-Dot", "Invisible"})
        Me.ComboLineStyle.Location = New System.Drawing.Point(8, 48)
        Me.ComboLineStyle.Name = "ComboLineStyle"
        Me.ComboLineStyle.Size = New System.Drawing.Size(184, 21)
        Me.ComboLineStyle.TabIndex = 1
        '
        'CheckIsolines
        '
        Me.CheckIsolines.Location = New System.Drawing.Point(8, 16)
        Me.CheckIsolines.Name = "CheckIsolines"
        Me.CheckIsolines.Size = New System.Drawing.Size(184, 24)
        Me.CheckIsolines.TabIndex = 0
        Me.CheckIsolines.Text = "Display Isolines (Contours)"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CheckLabelAll)
        Me.GroupBox2.Controls.Add(Me.ColorFont)
        Me.GroupBox2.Controls.Add(Me.ComboFontSize)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.ComboDistance)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.CheckItalic)
        Me.GroupBox2.Controls.Add(Me.CheckBold)
        Me.GroupBox2.Controls.Add(Me.ComboFont)
        Me.GroupBox2.Controls.Add(Me.CheckIsoLabels)
        Me.GroupBox2.Location = New System.Drawing.Point(224, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(200, 216)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Labels"
        '
        'CheckLabelAll
        '
        Me.CheckLabelAll.Location = New System.Drawing.Point(8, 184)
        Me.CheckLabelAll.Name = "CheckLabelAll"
        Me.CheckLabelAll.Size = New System.Drawing.Size(176, 16)
        Me.CheckLabelAll.TabIndex = 47
        Me.CheckLabelAll.Text = "Label all isolines"
        '
        'ColorFont
        '
        Me.ColorFont.BackColor = System.Drawing.SystemColors.Window
        Me.ColorFont.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ColorFont.Location = New System.Drawing.Point(48, 80)
        Me.ColorFont.Name = "ColorFont"
        Me.ColorFont.Size = New System.Drawing.Size(32, 21)
        Me.ColorFont.TabIndex = 43
        '
        'ComboFontSize
        '
        Me.ComboFontSize.Items.AddRange(New Object() {"4", "5", "6", "7", "8", "10", "12"})
        Me.ComboFontSize.Location = New System.Drawing.Point(136, 80)
        Me.ComboFontSize.Name = "ComboFontSize"
        Me.ComboFontSize.Size = New System.Drawing.Size(48, 21)
        Me.ComboFontSize.TabIndex = 45
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(34, 16)
        Me.Label3.TabIndex = 44
        Me.Label3.Text = "Color:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(80, 80)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(52, 16)
        Me.Label6.TabIndex = 46
        Me.Label6.Text = "Size (px):"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'ComboDistance
        '
        Me.ComboDistance.Items.AddRange(New Object() {"5", "10", "20", "25", "50"})
        Me.ComboDistance.Location = New System.Drawing.Point(112, 144)
        Me.ComboDistance.Name = "ComboDistance"
        Me.ComboDistance.Size = New System.Drawing.Size(72, 21)
        Me.ComboDistance.TabIndex = 42
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(24, 144)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 16)
        Me.Label2.TabIndex = 41
        Me.Label2.Text = "Distance (%):"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'CheckItalic
        '
        Me.CheckItalic.Location = New System.Drawing.Point(88, 112)
        Me.CheckItalic.Name = "CheckItalic"
        Me.CheckItalic.Size = New System.Drawing.Size(80, 24)
        Me.CheckItalic.TabIndex = 38
        Me.CheckItalic.Text = "Italic"
        '
        'CheckBold
        '
        Me.CheckBold.Location = New System.Drawing.Point(8, 112)
        Me.CheckBold.Name = "CheckBold"
        Me.CheckBold.Size = New System.Drawing.Size(80, 24)
        Me.CheckBold.TabIndex = 37
        Me.CheckBold.Text = "Bold"
        '
        'ComboFont
        '
        Me.ComboFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFont.Location = New System.Drawing.Point(8, 48)
        Me.ComboFont.Name = "ComboFont"
        Me.ComboFont.Size = New System.Drawing.Size(176, 21)
        Me.ComboFont.TabIndex = 32
        '
        'CheckIsoLabels
        '
        Me.CheckIsoLabels.Location = New System.Drawing.Point(8, 16)
        Me.CheckIsoLabels.Name = "CheckIsoLabels"
        Me.CheckIsoLabels.Size = New System.Drawing.Size(184, 24)
        Me.CheckIsoLabels.TabIndex = 1
        Me.CheckIsoLabels.Text = "Display Isoline labels"
        '
        'ThematicIsolines
        '
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "ThematicIsolines"
        Me.Size = New System.Drawing.Size(432, 236)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
