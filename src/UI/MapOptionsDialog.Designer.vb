Namespace UI
    Partial Public Class MapOptionsDialog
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
        Friend WithEvents ButtonOK As System.Windows.Forms.Button
        Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
        Friend WithEvents TabBackground As System.Windows.Forms.TabPage
        Friend WithEvents TabAnnotation As System.Windows.Forms.TabPage
        Friend WithEvents TabCoordinates As System.Windows.Forms.TabPage
        Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
        Private WithEvents GroupBox2 As System.Windows.Forms.GroupBox
        Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
        Friend WithEvents CheckStrike As System.Windows.Forms.CheckBox
        Friend WithEvents CheckUnderline As System.Windows.Forms.CheckBox
        Friend WithEvents CheckItalic As System.Windows.Forms.CheckBox
        Friend WithEvents CheckBold As System.Windows.Forms.CheckBox
        Friend WithEvents ColorFont As System.Windows.Forms.Panel
        Friend WithEvents ComboFontSize As System.Windows.Forms.ComboBox
        Friend WithEvents LabelFontColor As System.Windows.Forms.Label
        Friend WithEvents LabelFontSize As System.Windows.Forms.Label
        Friend WithEvents ComboFont As System.Windows.Forms.ComboBox
        Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
        Friend WithEvents CheckWMS As System.Windows.Forms.CheckBox
        Friend WithEvents TextTitle As System.Windows.Forms.TextBox
        Friend WithEvents ColorBack As System.Windows.Forms.Panel
        Friend WithEvents LabelBackColor As System.Windows.Forms.Label
        Private WithEvents Label1 As System.Windows.Forms.Label
        Private WithEvents Label2 As System.Windows.Forms.Label
        Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
        Friend WithEvents TextYMax As System.Windows.Forms.TextBox
        Friend WithEvents Label4 As System.Windows.Forms.Label
        Friend WithEvents TextYMin As System.Windows.Forms.TextBox
        Friend WithEvents Label3 As System.Windows.Forms.Label
        Friend WithEvents TextXMax As System.Windows.Forms.TextBox
        Friend WithEvents Label5 As System.Windows.Forms.Label
        Friend WithEvents TextXmin As System.Windows.Forms.TextBox
        Friend WithEvents Label6 As System.Windows.Forms.Label
        Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
        Friend WithEvents ColorMap As System.Windows.Forms.PictureBox
        Friend WithEvents UrlWMS As System.Windows.Forms.TextBox
        Friend WithEvents ListAnno As System.Windows.Forms.ListView
        Friend WithEvents anno As System.Windows.Forms.ColumnHeader
        Friend WithEvents ButtonCancel As System.Windows.Forms.Button
        Friend WithEvents ComboUnits As System.Windows.Forms.ComboBox

        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Map Title")
            Dim ListViewItem2 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Subtitle")
            Dim ListViewItem3 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Layer Legend")
            Dim ListViewItem4 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Scale Bar")
            Me.ButtonOK = New System.Windows.Forms.Button()
            Me.TabControl1 = New System.Windows.Forms.TabControl()
            Me.TabAnnotation = New System.Windows.Forms.TabPage()
            Me.GroupBox4 = New System.Windows.Forms.GroupBox()
            Me.ListAnno = New System.Windows.Forms.ListView()
            Me.anno = New System.Windows.Forms.ColumnHeader()
            Me.TextTitle = New System.Windows.Forms.TextBox()
            Me.Label2 = New System.Windows.Forms.Label()
            Me.GroupBox3 = New System.Windows.Forms.GroupBox()
            Me.ColorBack = New System.Windows.Forms.Panel()
            Me.LabelBackColor = New System.Windows.Forms.Label()
            Me.CheckStrike = New System.Windows.Forms.CheckBox()
            Me.CheckUnderline = New System.Windows.Forms.CheckBox()
            Me.CheckItalic = New System.Windows.Forms.CheckBox()
            Me.CheckBold = New System.Windows.Forms.CheckBox()
            Me.ColorFont = New System.Windows.Forms.Panel()
            Me.ComboFontSize = New System.Windows.Forms.ComboBox()
            Me.LabelFontColor = New System.Windows.Forms.Label()
            Me.LabelFontSize = New System.Windows.Forms.Label()
            Me.ComboFont = New System.Windows.Forms.ComboBox()
            Me.TabBackground = New System.Windows.Forms.TabPage()
            Me.GroupBox2 = New System.Windows.Forms.GroupBox()
            Me.UrlWMS = New System.Windows.Forms.TextBox()
            Me.CheckWMS = New System.Windows.Forms.CheckBox()
            Me.GroupBox1 = New System.Windows.Forms.GroupBox()
            Me.ColorMap = New System.Windows.Forms.PictureBox()
            Me.Label1 = New System.Windows.Forms.Label()
            Me.TabCoordinates = New System.Windows.Forms.TabPage()
            Me.GroupBox6 = New System.Windows.Forms.GroupBox()
            Me.ComboUnits = New System.Windows.Forms.ComboBox()
            Me.GroupBox5 = New System.Windows.Forms.GroupBox()
            Me.TextYMax = New System.Windows.Forms.TextBox()
            Me.Label4 = New System.Windows.Forms.Label()
            Me.TextYMin = New System.Windows.Forms.TextBox()
            Me.Label3 = New System.Windows.Forms.Label()
            Me.TextXMax = New System.Windows.Forms.TextBox()
            Me.Label5 = New System.Windows.Forms.Label()
            Me.TextXmin = New System.Windows.Forms.TextBox()
            Me.Label6 = New System.Windows.Forms.Label()
            Me.ButtonCancel = New System.Windows.Forms.Button()
            Me.TabControl1.SuspendLayout()
            Me.TabAnnotation.SuspendLayout()
            Me.GroupBox4.SuspendLayout()
            Me.GroupBox3.SuspendLayout()
            Me.TabBackground.SuspendLayout()
            Me.GroupBox2.SuspendLayout()
            Me.GroupBox1.SuspendLayout()
            Me.TabCoordinates.SuspendLayout()
            Me.GroupBox6.SuspendLayout()
            Me.GroupBox5.SuspendLayout()
            Me.SuspendLayout()
            '
            'ButtonOK
            '
            Me.ButtonOK.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.ButtonOK.Location = New System.Drawing.Point(264, 232)
            Me.ButtonOK.Name = "ButtonOK"
            Me.ButtonOK.TabIndex = 3
            Me.ButtonOK.Text = "OK"
            '
            'TabControl1
            '
            Me.TabControl1.Controls.Add(Me.TabAnnotation)
            Me.TabControl1.Controls.Add(Me.TabBackground)
            Me.TabControl1.Controls.Add(Me.TabCoordinates)
            Me.TabControl1.Location = New System.Drawing.Point(8, 8)
            Me.TabControl1.Name = "TabControl1"
            Me.TabControl1.SelectedIndex = 0
            Me.TabControl1.Size = New System.Drawing.Size(424, 216)
            Me.TabControl1.TabIndex = 5
            '
            'TabAnnotation
            '
            Me.TabAnnotation.Controls.Add(Me.GroupBox4)
            Me.TabAnnotation.Controls.Add(Me.GroupBox3)
            Me.TabAnnotation.Location = New System.Drawing.Point(4, 22)
            Me.TabAnnotation.Name = "TabAnnotation"
            Me.TabAnnotation.Size = New System.Drawing.Size(416, 190)
            Me.TabAnnotation.TabIndex = 1
            Me.TabAnnotation.Text = "Annotation"
            '
            'GroupBox4
            '
            Me.GroupBox4.Controls.Add(Me.ListAnno)
            Me.GroupBox4.Controls.Add(Me.TextTitle)
            Me.GroupBox4.Controls.Add(Me.Label2)
            Me.GroupBox4.Location = New System.Drawing.Point(8, 8)
            Me.GroupBox4.Name = "GroupBox4"
            Me.GroupBox4.Size = New System.Drawing.Size(168, 176)
            Me.GroupBox4.TabIndex = 10
            Me.GroupBox4.TabStop = False
            Me.GroupBox4.Text = "Visible annotation"
            '
            'ListAnno
            '
            Me.ListAnno.AutoArrange = False
            Me.ListAnno.BackColor = System.Drawing.SystemColors.Window
            Me.ListAnno.CheckBoxes = True
            Me.ListAnno.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.anno})
            Me.ListAnno.FullRowSelect = True
            Me.ListAnno.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
            Me.ListAnno.HideSelection = False
            ListViewItem1.StateImageIndex = 0
            ListViewItem2.StateImageIndex = 0
            ListViewItem3.StateImageIndex = 0
            ListViewItem4.StateImageIndex = 0
            Me.ListAnno.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1, ListViewItem2, ListViewItem3, ListViewItem4})
            Me.ListAnno.Location = New System.Drawing.Point(16, 24)
            Me.ListAnno.MultiSelect = False
            Me.ListAnno.Name = "ListAnno"
            Me.ListAnno.Size = New System.Drawing.Size(136, 96)
            Me.ListAnno.TabIndex = 7
            Me.ListAnno.View = System.Windows.Forms.View.List
            '
            'anno
            '
            Me.anno.Text = ""
            Me.anno.Width = 136
            '
            'TextTitle
            '
            Me.TextTitle.Location = New System.Drawing.Point(8, 144)
            Me.TextTitle.Name = "TextTitle"
            Me.TextTitle.Size = New System.Drawing.Size(152, 20)
            Me.TextTitle.TabIndex = 5
            Me.TextTitle.Text = ""
            '
            'Label2
            '
            Me.Label2.Location = New System.Drawing.Point(8, 128)
            Me.Label2.Name = "Label2"
            Me.Label2.Size = New System.Drawing.Size(100, 16)
            Me.Label2.TabIndex = 4
            Me.Label2.Text = "Edit Title:"
            '
            'GroupBox3
            '
            Me.GroupBox3.Controls.Add(Me.ColorBack)
            Me.GroupBox3.Controls.Add(Me.LabelBackColor)
            Me.GroupBox3.Controls.Add(Me.CheckStrike)
            Me.GroupBox3.Controls.Add(Me.CheckUnderline)
            Me.GroupBox3.Controls.Add(Me.CheckItalic)
            Me.GroupBox3.Controls.Add(Me.CheckBold)
            Me.GroupBox3.Controls.Add(Me.ColorFont)
            Me.GroupBox3.Controls.Add(Me.ComboFontSize)
            Me.GroupBox3.Controls.Add(Me.LabelFontColor)
            Me.GroupBox3.Controls.Add(Me.LabelFontSize)
            Me.GroupBox3.Controls.Add(Me.ComboFont)
            Me.GroupBox3.Location = New System.Drawing.Point(184, 8)
            Me.GroupBox3.Name = "GroupBox3"
            Me.GroupBox3.Size = New System.Drawing.Size(224, 176)
            Me.GroupBox3.TabIndex = 9
            Me.GroupBox3.TabStop = False
            Me.GroupBox3.Text = "Text style"
            '
            'ColorBack
            '
            Me.ColorBack.BackColor = System.Drawing.SystemColors.Window
            Me.ColorBack.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Me.ColorBack.Location = New System.Drawing.Point(80, 72)
            Me.ColorBack.Name = "ColorBack"
            Me.ColorBack.Size = New System.Drawing.Size(56, 21)
            Me.ColorBack.TabIndex = 32
            '
            'LabelBackColor
            '
            Me.LabelBackColor.AutoSize = True
            Me.LabelBackColor.Location = New System.Drawing.Point(74, 56)
            Me.LabelBackColor.Name = "LabelBackColor"
            Me.LabelBackColor.Size = New System.Drawing.Size(68, 16)
            Me.LabelBackColor.TabIndex = 33
            Me.LabelBackColor.Text = "Background:"
            Me.LabelBackColor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            '
            'CheckStrike
            '
            Me.CheckStrike.Location = New System.Drawing.Point(104, 128)
            Me.CheckStrike.Name = "CheckStrike"
            Me.CheckStrike.Size = New System.Drawing.Size(112, 24)
            Me.CheckStrike.TabIndex = 31
            Me.CheckStrike.Text = "Strikethrough"
            '
            'CheckUnderline
            '
            Me.CheckUnderline.Location = New System.Drawing.Point(104, 104)
            Me.CheckUnderline.Name = "CheckUnderline"
            Me.CheckUnderline.Size = New System.Drawing.Size(112, 24)
            Me.CheckUnderline.TabIndex = 30
            Me.CheckUnderline.Text = "Underline"
            '
            'CheckItalic
            '
            Me.CheckItalic.Location = New System.Drawing.Point(16, 128)
            Me.CheckItalic.Name = "CheckItalic"
            Me.CheckItalic.Size = New System.Drawing.Size(80, 24)
            Me.CheckItalic.TabIndex = 29
            Me.CheckItalic.Text = "Italic"
            '
            'CheckBold
            '
            Me.CheckBold.Location = New System.Drawing.Point(16, 104)
            Me.CheckBold.Name = "CheckBold"
            Me.CheckBold.Size = New System.Drawing.Size(80, 24)
            Me.CheckBold.TabIndex = 28
            Me.CheckBold.Text = "Bold"
            '
            'ColorFont
            '
            Me.ColorFont.BackColor = System.Drawing.SystemColors.Window
            Me.ColorFont.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Me.ColorFont.Location = New System.Drawing.Point(16, 72)
            Me.ColorFont.Name = "ColorFont"
            Me.ColorFont.Size = New System.Drawing.Size(56, 21)
            Me.ColorFont.TabIndex = 24
            '
            'ComboFontSize
            '
            Me.ComboFontSize.Items.AddRange(New Object() {"6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "24"})
            Me.ComboFontSize.Location = New System.Drawing.Point(152, 72)
            Me.ComboFontSize.Name = "ComboFontSize"
            Me.ComboFontSize.Size = New System.Drawing.Size(56, 21)
            Me.ComboFontSize.TabIndex = 26
            '
            'LabelFontColor
            '
            Me.LabelFontColor.AutoSize = True
            Me.LabelFontColor.Location = New System.Drawing.Point(24, 56)
            Me.LabelFontColor.Name = "LabelFontColor"
            Me.LabelFontColor.Size = New System.Drawing.Size(34, 16)
            Me.LabelFontColor.TabIndex = 25
            Me.LabelFontColor.Text = "Color:"
            Me.LabelFontColor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'LabelFontSize
            '
            Me.LabelFontSize.AutoSize = True
            Me.LabelFontSize.Location = New System.Drawing.Point(160, 56)
            Me.LabelFontSize.Name = "LabelFontSize"
            Me.LabelFontSize.Size = New System.Drawing.Size(29, 16)
            Me.LabelFontSize.TabIndex = 27
            Me.LabelFontSize.Text = "Size:"
            Me.LabelFontSize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'ComboFont
            '
            Me.ComboFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.ComboFont.Location = New System.Drawing.Point(16, 24)
            Me.ComboFont.Name = "ComboFont"
            Me.ComboFont.Size = New System.Drawing.Size(192, 21)
            Me.ComboFont.TabIndex = 8
            '
            'TabBackground
            '
            Me.TabBackground.Controls.Add(Me.GroupBox2)
            Me.TabBackground.Controls.Add(Me.GroupBox1)
            Me.TabBackground.Location = New System.Drawing.Point(4, 22)
            Me.TabBackground.Name = "TabBackground"
            Me.TabBackground.Size = New System.Drawing.Size(416, 190)
            Me.TabBackground.TabIndex = 0
            Me.TabBackground.Text = "Background"
            '
            'GroupBox2
            '
            Me.GroupBox2.Controls.Add(Me.UrlWMS)
            Me.GroupBox2.Controls.Add(Me.CheckWMS)
            Me.GroupBox2.Location = New System.Drawing.Point(8, 88)
            Me.GroupBox2.Name = "GroupBox2"
            Me.GroupBox2.Size = New System.Drawing.Size(400, 88)
            Me.GroupBox2.TabIndex = 1
            Me.GroupBox2.TabStop = False
            Me.GroupBox2.Text = "Web Map Server (WMS)"
            '
            'UrlWMS
            '
            Me.UrlWMS.Enabled = False
            Me.UrlWMS.Location = New System.Drawing.Point(16, 48)
            Me.UrlWMS.Name = "UrlWMS"
            Me.UrlWMS.Size = New System.Drawing.Size(360, 20)
            Me.UrlWMS.TabIndex = 1
            Me.UrlWMS.Text = "http://maps.example/wms/wms.ashx?WMS=WorldMap&VERSION=1.1.0&REQUEST=GetMap&SRS=E" & _
            "PSG:4326&BBOX=3.92102305684452,51.7449427204178,4.62414805684453,52.3828125000002" & _
            "&WIDTH=862&HEIGHT=782&LAYERS=Bathymetry,Countries,Topography,Hillshading,Builtup" & _
            "+areas,Coastlines,Waterbodies,Rivers,Streams,Railroads,Highways,Roads,Trails,Bo" & _
            "rders,Cities,Settlements,Airports&STYLES=,,,,,,,,,,,,,,,,&BGCOLOR=0xCEFFFF&FORMA" & _
            "T=image/gif&WRAPDATELINE=TRUE"
            '
            'CheckWMS
            '
            Me.CheckWMS.Location = New System.Drawing.Point(16, 24)
            Me.CheckWMS.Name = "CheckWMS"
            Me.CheckWMS.Size = New System.Drawing.Size(360, 24)
            Me.CheckWMS.TabIndex = 2
            Me.CheckWMS.Text = "Use OpenGIS WMS GetMap request (URL) as map background"
            '
            'GroupBox1
            '
            Me.GroupBox1.Controls.Add(Me.ColorMap)
            Me.GroupBox1.Controls.Add(Me.Label1)
            Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
            Me.GroupBox1.Name = "GroupBox1"
            Me.GroupBox1.Size = New System.Drawing.Size(400, 72)
            Me.GroupBox1.TabIndex = 0
            Me.GroupBox1.TabStop = False
            Me.GroupBox1.Text = "Color"
            '
            'ColorMap
            '
            Me.ColorMap.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Me.ColorMap.Location = New System.Drawing.Point(256, 28)
            Me.ColorMap.Name = "ColorMap"
            Me.ColorMap.Size = New System.Drawing.Size(56, 24)
            Me.ColorMap.TabIndex = 1
            Me.ColorMap.TabStop = False
            '
            'Label1
            '
            Me.Label1.Location = New System.Drawing.Point(16, 32)
            Me.Label1.Name = "Label1"
            Me.Label1.Size = New System.Drawing.Size(224, 23)
            Me.Label1.TabIndex = 0
            Me.Label1.Text = "Select a background color for the map: "
            Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
            '
            'TabCoordinates
            '
            Me.TabCoordinates.Controls.Add(Me.GroupBox6)
            Me.TabCoordinates.Controls.Add(Me.GroupBox5)
            Me.TabCoordinates.Location = New System.Drawing.Point(4, 22)
            Me.TabCoordinates.Name = "TabCoordinates"
            Me.TabCoordinates.Size = New System.Drawing.Size(416, 190)
            Me.TabCoordinates.TabIndex = 2
            Me.TabCoordinates.Text = "Coordinates"
            '
            'GroupBox6
            '
            Me.GroupBox6.Controls.Add(Me.ComboUnits)
            Me.GroupBox6.Enabled = False
            Me.GroupBox6.Location = New System.Drawing.Point(8, 128)
            Me.GroupBox6.Name = "GroupBox6"
            Me.GroupBox6.Size = New System.Drawing.Size(400, 48)
            Me.GroupBox6.TabIndex = 1
            Me.GroupBox6.TabStop = False
            Me.GroupBox6.Text = "Map Units"
            '
            'ComboUnits
            '
            Me.ComboUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.ComboUnits.Enabled = False
            Me.ComboUnits.Items.AddRange(New Object() {"Unknown", "Degrees Latitude / Longitude", "Meters", "Kilometers", "Feet (0.3048 m.)", "Yard (0.9144 m.)", "US Miles (1609.3 m.)", "Natical miles (1852 m.)"})
            Me.ComboUnits.Location = New System.Drawing.Point(80, 16)
            Me.ComboUnits.Name = "ComboUnits"
            Me.ComboUnits.Size = New System.Drawing.Size(296, 21)
            Me.ComboUnits.TabIndex = 0
            '
            'GroupBox5
            '
            Me.GroupBox5.Controls.Add(Me.TextYMax)
            Me.GroupBox5.Controls.Add(Me.Label4)
            Me.GroupBox5.Controls.Add(Me.TextYMin)
            Me.GroupBox5.Controls.Add(Me.Label3)
            Me.GroupBox5.Controls.Add(Me.TextXMax)
            Me.GroupBox5.Controls.Add(Me.Label5)
            Me.GroupBox5.Controls.Add(Me.TextXmin)
            Me.GroupBox5.Controls.Add(Me.Label6)
            Me.GroupBox5.Enabled = False
            Me.GroupBox5.Location = New System.Drawing.Point(8, 8)
            Me.GroupBox5.Name = "GroupBox5"
            Me.GroupBox5.Size = New System.Drawing.Size(400, 112)
            Me.GroupBox5.TabIndex = 0
            Me.GroupBox5.TabStop = False
            Me.GroupBox5.Text = "Map Extent"
            '
            'TextYMax
            '
            Me.TextYMax.BackColor = System.Drawing.SystemColors.ControlLight
            Me.TextYMax.Location = New System.Drawing.Point(80, 72)
            Me.TextYMax.Name = "TextYMax"
            Me.TextYMax.ReadOnly = True
            Me.TextYMax.Size = New System.Drawing.Size(104, 20)
            Me.TextYMax.TabIndex = 49
            Me.TextYMax.Text = ""
            '
            'Label4
            '
            Me.Label4.Enabled = False
            Me.Label4.Location = New System.Drawing.Point(8, 72)
            Me.Label4.Name = "Label4"
            Me.Label4.Size = New System.Drawing.Size(66, 16)
            Me.Label4.TabIndex = 50
            Me.Label4.Text = "Top:"
            Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomRight
            '
            'TextYMin
            '
            Me.TextYMin.BackColor = System.Drawing.SystemColors.ControlLight
            Me.TextYMin.Location = New System.Drawing.Point(272, 72)
            Me.TextYMin.Name = "TextYMin"
            Me.TextYMin.ReadOnly = True
            Me.TextYMin.Size = New System.Drawing.Size(104, 20)
            Me.TextYMin.TabIndex = 47
            Me.TextYMin.Text = ""
            '
            'Label3
            '
            Me.Label3.Enabled = False
            Me.Label3.Location = New System.Drawing.Point(200, 72)
            Me.Label3.Name = "Label3"
            Me.Label3.Size = New System.Drawing.Size(66, 16)
            Me.Label3.TabIndex = 48
            Me.Label3.Text = "Bottom:"
            Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomRight
            '
            'TextXMax
            '
            Me.TextXMax.BackColor = System.Drawing.SystemColors.ControlLight
            Me.TextXMax.Location = New System.Drawing.Point(272, 32)
            Me.TextXMax.Name = "TextXMax"
            Me.TextXMax.ReadOnly = True
            Me.TextXMax.Size = New System.Drawing.Size(104, 20)
            Me.TextXMax.TabIndex = 45
            Me.TextXMax.Text = ""
            '
            'Label5
            '
            Me.Label5.Enabled = False
            Me.Label5.Location = New System.Drawing.Point(200, 32)
            Me.Label5.Name = "Label5"
            Me.Label5.Size = New System.Drawing.Size(66, 16)
            Me.Label5.TabIndex = 46
            Me.Label5.Text = "Right:"
            Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomRight
            '
            'TextXmin
            '
            Me.TextXmin.BackColor = System.Drawing.SystemColors.ControlLight
            Me.TextXmin.Location = New System.Drawing.Point(80, 32)
            Me.TextXmin.Name = "TextXmin"
            Me.TextXmin.ReadOnly = True
            Me.TextXmin.Size = New System.Drawing.Size(104, 20)
            Me.TextXmin.TabIndex = 43
            Me.TextXmin.Text = ""
            '
            'Label6
            '
            Me.Label6.Enabled = False
            Me.Label6.Location = New System.Drawing.Point(8, 32)
            Me.Label6.Name = "Label6"
            Me.Label6.Size = New System.Drawing.Size(66, 16)
            Me.Label6.TabIndex = 44
            Me.Label6.Text = "Left:"
            Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomRight
            '
            'ButtonCancel
            '
            Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.ButtonCancel.Location = New System.Drawing.Point(352, 232)
            Me.ButtonCancel.Name = "ButtonCancel"
            Me.ButtonCancel.TabIndex = 4
            Me.ButtonCancel.Text = "Cancel"
            '
            'MapOptionsDialog
            '
            Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
            Me.BackColor = System.Drawing.SystemColors.Control
            Me.ClientSize = New System.Drawing.Size(440, 262)
            Me.Controls.Add(Me.TabControl1)
            Me.Controls.Add(Me.ButtonCancel)
            Me.Controls.Add(Me.ButtonOK)
            Me.Name = "MapOptionsDialog"
            Me.Text = "Map Options"
            Me.TabControl1.ResumeLayout(False)
            Me.TabAnnotation.ResumeLayout(False)
            Me.GroupBox4.ResumeLayout(False)
            Me.GroupBox3.ResumeLayout(False)
            Me.TabBackground.ResumeLayout(False)
            Me.GroupBox2.ResumeLayout(False)
            Me.GroupBox1.ResumeLayout(False)
            Me.TabCoordinates.ResumeLayout(False)
            Me.GroupBox6.ResumeLayout(False)
            Me.GroupBox5.ResumeLayout(False)
            Me.ResumeLayout(False)

        End Sub

    End Class
End Namespace
