Namespace UI
Partial Class ThematicShading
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

    Private WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Private WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents TextAltitude As System.Windows.Forms.TextBox
    Private WithEvents TextAzimuth As System.Windows.Forms.TextBox
    Private WithEvents CheckAutoScale As System.Windows.Forms.CheckBox
    Private WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Private WithEvents Label7 As System.Windows.Forms.Label
    Private WithEvents Label8 As System.Windows.Forms.Label
    Private WithEvents Label9 As System.Windows.Forms.Label
    Private WithEvents Label10 As System.Windows.Forms.Label
    Private WithEvents CheckShading As System.Windows.Forms.CheckBox
    Private WithEvents ButtonSuggest As System.Windows.Forms.Button
    Private WithEvents TextScaleMultiplier As System.Windows.Forms.TextBox
    Private WithEvents TextScaleFactor As System.Windows.Forms.TextBox
    Private WithEvents TextFullSun As System.Windows.Forms.TextBox
    Private WithEvents TextMidLight As System.Windows.Forms.TextBox
    Private WithEvents TextFullShade As System.Windows.Forms.TextBox
    Private WithEvents Label5 As System.Windows.Forms.Label
    Private WithEvents ComboMethod As System.Windows.Forms.ComboBox
    Private WithEvents Label6 As System.Windows.Forms.Label
    Private WithEvents TextColorCount As System.Windows.Forms.TextBox
    Private WithEvents ComboCombine As System.Windows.Forms.ComboBox
    Private WithEvents GroupBox0 As System.Windows.Forms.GroupBox


    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.TextAzimuth = New System.Windows.Forms.TextBox
        Me.TextAltitude = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.TextScaleMultiplier = New System.Windows.Forms.TextBox
        Me.TextScaleFactor = New System.Windows.Forms.TextBox
        Me.ButtonSuggest = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.CheckAutoScale = New System.Windows.Forms.CheckBox
        Me.GroupBox0 = New System.Windows.Forms.GroupBox
        Me.CheckShading = New System.Windows.Forms.CheckBox
        Me.ComboCombine = New System.Windows.Forms.ComboBox
        Me.ComboMethod = New System.Windows.Forms.ComboBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.TextColorCount = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.TextFullSun = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.TextMidLight = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.TextFullShade = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox0.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TextAzimuth)
        Me.GroupBox1.Controls.Add(Me.TextAltitude)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(248, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(176, 80)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Illumination"
        '
        'TextAzimuth
        '
        Me.TextAzimuth.Location = New System.Drawing.Point(112, 48)
        Me.TextAzimuth.Name = "TextAzimuth"
        Me.TextAzimuth.Size = New System.Drawing.Size(53, 20)
        Me.TextAzimuth.TabIndex = 3
        Me.TextAzimuth.Text = ""
        '
        'TextAltitude
        '
        Me.TextAltitude.Location = New System.Drawing.Point(112, 24)
        Me.TextAltitude.Name = "TextAltitude"
        Me.TextAltitude.Size = New System.Drawing.Size(53, 20)
        Me.TextAltitude.TabIndex = 2
        Me.TextAltitude.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Azimuth (0°-360°):"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Altitude (0°-90°):"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TextScaleMultiplier)
        Me.GroupBox2.Controls.Add(Me.TextScaleFactor)
        Me.GroupBox2.Controls.Add(Me.ButtonSuggest)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.CheckAutoScale)
        Me.GroupBox2.Location = New System.Drawing.Point(248, 96)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(176, 128)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Scaling"
        '
        'TextScaleMultiplier
        '
        Me.TextScaleMultiplier.Location = New System.Drawing.Point(112, 64)
        Me.TextScaleMultiplier.Name = "TextScaleMultiplier"
        Me.TextScaleMultiplier.Size = New System.Drawing.Size(53, 20)
        Me.TextScaleMultiplier.TabIndex = 6
        Me.TextScaleMultiplier.Text = "2.5"
        '
        'TextScaleFactor
        '
        Me.TextScaleFactor.Location = New System.Drawing.Point(112, 40)
        Me.TextScaleFactor.Name = "TextScaleFactor"
        Me.TextScaleFactor.Size = New System.Drawing.Size(53, 20)
        Me.TextScaleFactor.TabIndex = 5
        Me.TextScaleFactor.Text = "0.0005"
        '
        'ButtonSuggest
        '
        Me.ButtonSuggest.Location = New System.Drawing.Point(8, 96)
        Me.ButtonSuggest.Name = "ButtonSuggest"
        Me.ButtonSuggest.Size = New System.Drawing.Size(160, 23)
        Me.ButtonSuggest.TabIndex = 4
        Me.ButtonSuggest.Text = "Suggest Scale factor"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 16)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Scale Multiplier:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 16)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Scale factor:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'CheckAutoScale
        '
        Me.CheckAutoScale.Location = New System.Drawing.Point(16, 16)
        Me.CheckAutoScale.Name = "CheckAutoScale"
        Me.CheckAutoScale.Size = New System.Drawing.Size(152, 24)
        Me.CheckAutoScale.TabIndex = 0
        Me.CheckAutoScale.Text = "Scale Automatically"
        '
        'GroupBox0
        '
        Me.GroupBox0.Controls.Add(Me.CheckShading)
        Me.GroupBox0.Controls.Add(Me.ComboCombine)
        Me.GroupBox0.Controls.Add(Me.ComboMethod)
        Me.GroupBox0.Controls.Add(Me.GroupBox4)
        Me.GroupBox0.Controls.Add(Me.Label5)
        Me.GroupBox0.Controls.Add(Me.Label6)
        Me.GroupBox0.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox0.Name = "GroupBox0"
        Me.GroupBox0.Size = New System.Drawing.Size(232, 216)
        Me.GroupBox0.TabIndex = 2
        Me.GroupBox0.TabStop = False
        Me.GroupBox0.Text = "Shading"
        '
        'CheckShading
        '
        Me.CheckShading.Location = New System.Drawing.Point(8, 16)
        Me.CheckShading.Name = "CheckShading"
        Me.CheckShading.Size = New System.Drawing.Size(184, 24)
        Me.CheckShading.TabIndex = 8
        Me.CheckShading.Text = "Display Relief Shading"
        '
        'ComboCombine
        '
        Me.ComboCombine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboCombine.ItemHeight = 13
        Me.ComboCombine.Items.AddRange(New Object() {"None", "Range colors", "Background"})
        Me.ComboCombine.Location = New System.Drawing.Point(104, 72)
        Me.ComboCombine.Name = "ComboCombine"
        Me.ComboCombine.Size = New System.Drawing.Size(112, 21)
        Me.ComboCombine.TabIndex = 6
        '
        'ComboMethod
        '
        Me.ComboMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboMethod.ItemHeight = 13
        Me.ComboMethod.Items.AddRange(New Object() {"Shadow only", "Sun and Shadow"})
        Me.ComboMethod.Location = New System.Drawing.Point(104, 48)
        Me.ComboMethod.Name = "ComboMethod"
        Me.ComboMethod.Size = New System.Drawing.Size(112, 21)
        Me.ComboMethod.TabIndex = 4
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.TextColorCount)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Controls.Add(Me.TextFullSun)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Controls.Add(Me.TextMidLight)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.TextFullShade)
        Me.GroupBox4.Location = New System.Drawing.Point(8, 104)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(216, 104)
        Me.GroupBox4.TabIndex = 7
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Color Brightness [%]"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(32, 72)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(112, 16)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "Number of shades:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TextColorCount
        '
        Me.TextColorCount.Location = New System.Drawing.Point(144, 72)
        Me.TextColorCount.Name = "TextColorCount"
        Me.TextColorCount.Size = New System.Drawing.Size(56, 20)
        Me.TextColorCount.TabIndex = 7
        Me.TextColorCount.Text = "128"
        Me.TextColorCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(144, 24)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(56, 16)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "Full sun:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextFullSun
        '
        Me.TextFullSun.Location = New System.Drawing.Point(144, 40)
        Me.TextFullSun.Name = "TextFullSun"
        Me.TextFullSun.Size = New System.Drawing.Size(56, 20)
        Me.TextFullSun.TabIndex = 5
        Me.TextFullSun.Text = "140"
        Me.TextFullSun.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(80, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(56, 16)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Mid light:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextMidLight
        '
        Me.TextMidLight.Location = New System.Drawing.Point(80, 40)
        Me.TextMidLight.Name = "TextMidLight"
        Me.TextMidLight.Size = New System.Drawing.Size(56, 20)
        Me.TextMidLight.TabIndex = 3
        Me.TextMidLight.Text = "100"
        Me.TextMidLight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(16, 24)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 16)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Full shade:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextFullShade
        '
        Me.TextFullShade.Location = New System.Drawing.Point(16, 40)
        Me.TextFullShade.Name = "TextFullShade"
        Me.TextFullShade.Size = New System.Drawing.Size(56, 20)
        Me.TextFullShade.TabIndex = 1
        Me.TextFullShade.Text = "60"
        Me.TextFullShade.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 72)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(96, 16)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Combine colors:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 16)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Shading method:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'ThematicShading
        '
        Me.Controls.Add(Me.GroupBox0)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "ThematicShading"
        Me.Size = New System.Drawing.Size(432, 236)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox0.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
