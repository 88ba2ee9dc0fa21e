Option Strict Off
Option Explicit On 
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Color

Namespace UI
<System.ComponentModel.DesignTimeVisible(False), System.ComponentModel.ToolboxItem(False), System.ComponentModel.Browsable(False)> Partial Public NotInheritable Class ThematicDataOptions
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Private WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Private WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Private WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents Label5 As System.Windows.Forms.Label
    Private WithEvents CheckMissing As System.Windows.Forms.CheckBox
    Private WithEvents CheckNoData As System.Windows.Forms.CheckBox
    Private WithEvents CheckZero As System.Windows.Forms.CheckBox
    Private WithEvents TextMissingLower As System.Windows.Forms.TextBox
    Private WithEvents TextMissingUpper As System.Windows.Forms.TextBox
    Private WithEvents TextNoDataUpper As System.Windows.Forms.TextBox
    Private WithEvents TextNoDataLower As System.Windows.Forms.TextBox
    Private WithEvents TextZeroRange As System.Windows.Forms.TextBox
    Private WithEvents Label6 As System.Windows.Forms.Label
    Private WithEvents ColorMissing As System.Windows.Forms.PictureBox
    Private WithEvents CheckTransMissing As System.Windows.Forms.CheckBox
    Private WithEvents CheckTransNoData As System.Windows.Forms.CheckBox
    Private WithEvents ColorNoData As System.Windows.Forms.PictureBox
    Private WithEvents Label7 As System.Windows.Forms.Label
    Private WithEvents CheckTransZero As System.Windows.Forms.CheckBox
    Private WithEvents ColorZero As System.Windows.Forms.PictureBox
    Private WithEvents Label8 As System.Windows.Forms.Label
    'Hinweis: die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Kann mit dem Windows Form-Designer modifiziert werden.
    'Modifizieren Sie diese Prozedur nicht mit dem Code-Editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.CheckTransMissing = New System.Windows.Forms.CheckBox
        Me.ColorMissing = New System.Windows.Forms.PictureBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.TextMissingUpper = New System.Windows.Forms.TextBox
        Me.TextMissingLower = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.CheckMissing = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.CheckTransNoData = New System.Windows.Forms.CheckBox
        Me.ColorNoData = New System.Windows.Forms.PictureBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.TextNoDataUpper = New System.Windows.Forms.TextBox
        Me.TextNoDataLower = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.CheckNoData = New System.Windows.Forms.CheckBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.CheckTransZero = New System.Windows.Forms.CheckBox
        Me.ColorZero = New System.Windows.Forms.PictureBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.TextZeroRange = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.CheckZero = New System.Windows.Forms.CheckBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CheckTransMissing)
        Me.GroupBox1.Controls.Add(Me.ColorMissing)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.TextMissingUpper)
        Me.GroupBox1.Controls.Add(Me.TextMissingLower)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.CheckMissing)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(416, 72)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Missing Value"
        '
        'CheckTransMissing
        '
        Me.CheckTransMissing.Location = New System.Drawing.Point(304, 16)
        Me.CheckTransMissing.Name = "CheckTransMissing"
        Me.CheckTransMissing.Size = New System.Drawing.Size(104, 16)
        Me.CheckTransMissing.TabIndex = 11
        Me.CheckTransMissing.Text = "Transparent"
        '
        'ColorMissing
        '
        Me.ColorMissing.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ColorMissing.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ColorMissing.Location = New System.Drawing.Point(256, 16)
        Me.ColorMissing.Name = "ColorMissing"
        Me.ColorMissing.Size = New System.Drawing.Size(40, 20)
        Me.ColorMissing.TabIndex = 10
        Me.ColorMissing.TabStop = False
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(208, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(40, 16)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Color"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TextMissingUpper
        '
        Me.TextMissingUpper.Location = New System.Drawing.Point(120, 40)
        Me.TextMissingUpper.Name = "TextMissingUpper"
        Me.TextMissingUpper.Size = New System.Drawing.Size(80, 20)
        Me.TextMissingUpper.TabIndex = 8
        Me.TextMissingUpper.Text = ""
        '
        'TextMissingLower
        '
        Me.TextMissingLower.Location = New System.Drawing.Point(120, 16)
        Me.TextMissingLower.Name = "TextMissingLower"
        Me.TextMissingLower.Size = New System.Drawing.Size(80, 20)
        Me.TextMissingLower.TabIndex = 7
        Me.TextMissingLower.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(32, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 16)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Upper Bound"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(32, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 16)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Lower Bound"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'CheckMissing
        '
        Me.CheckMissing.Location = New System.Drawing.Point(8, 16)
        Me.CheckMissing.Name = "CheckMissing"
        Me.CheckMissing.Size = New System.Drawing.Size(16, 15)
        Me.CheckMissing.TabIndex = 4
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CheckTransNoData)
        Me.GroupBox2.Controls.Add(Me.ColorNoData)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.TextNoDataUpper)
        Me.GroupBox2.Controls.Add(Me.TextNoDataLower)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.CheckNoData)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 88)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(416, 72)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "No Data"
        '
        'CheckTransNoData
        '
        Me.CheckTransNoData.Location = New System.Drawing.Point(304, 16)
        Me.CheckTransNoData.Name = "CheckTransNoData"
        Me.CheckTransNoData.Size = New System.Drawing.Size(104, 16)
        Me.CheckTransNoData.TabIndex = 14
        Me.CheckTransNoData.Text = "Transparent"
        '
        'ColorNoData
        '
        Me.ColorNoData.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ColorNoData.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ColorNoData.Location = New System.Drawing.Point(256, 16)
        Me.ColorNoData.Name = "ColorNoData"
        Me.ColorNoData.Size = New System.Drawing.Size(40, 20)
        Me.ColorNoData.TabIndex = 13
        Me.ColorNoData.TabStop = False
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(208, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(40, 16)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Color"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TextNoDataUpper
        '
        Me.TextNoDataUpper.Location = New System.Drawing.Point(120, 38)
        Me.TextNoDataUpper.Name = "TextNoDataUpper"
        Me.TextNoDataUpper.Size = New System.Drawing.Size(80, 20)
        Me.TextNoDataUpper.TabIndex = 10
        Me.TextNoDataUpper.Text = ""
        '
        'TextNoDataLower
        '
        Me.TextNoDataLower.Location = New System.Drawing.Point(120, 14)
        Me.TextNoDataLower.Name = "TextNoDataLower"
        Me.TextNoDataLower.Size = New System.Drawing.Size(80, 20)
        Me.TextNoDataLower.TabIndex = 9
        Me.TextNoDataLower.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(32, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 16)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Upper Bound"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(32, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 16)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Lower Bound"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'CheckNoData
        '
        Me.CheckNoData.Location = New System.Drawing.Point(8, 16)
        Me.CheckNoData.Name = "CheckNoData"
        Me.CheckNoData.Size = New System.Drawing.Size(16, 15)
        Me.CheckNoData.TabIndex = 5
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CheckTransZero)
        Me.GroupBox3.Controls.Add(Me.ColorZero)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.TextZeroRange)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.CheckZero)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 168)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(416, 56)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Zero Value"
        '
        'CheckTransZero
        '
        Me.CheckTransZero.Location = New System.Drawing.Point(304, 24)
        Me.CheckTransZero.Name = "CheckTransZero"
        Me.CheckTransZero.Size = New System.Drawing.Size(104, 16)
        Me.CheckTransZero.TabIndex = 14
        Me.CheckTransZero.Text = "Transparent"
        '
        'ColorZero
        '
        Me.ColorZero.BackColor = System.Drawing.Color.Yellow
        Me.ColorZero.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ColorZero.Location = New System.Drawing.Point(256, 24)
        Me.ColorZero.Name = "ColorZero"
        Me.ColorZero.Size = New System.Drawing.Size(40, 20)
        Me.ColorZero.TabIndex = 13
        Me.ColorZero.TabStop = False
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(208, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(40, 16)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "Color"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TextZeroRange
        '
        Me.TextZeroRange.Location = New System.Drawing.Point(120, 24)
        Me.TextZeroRange.Name = "TextZeroRange"
        Me.TextZeroRange.Size = New System.Drawing.Size(80, 20)
        Me.TextZeroRange.TabIndex = 9
        Me.TextZeroRange.Text = ""
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(32, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 16)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Zero Range"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'CheckZero
        '
        Me.CheckZero.Location = New System.Drawing.Point(8, 16)
        Me.CheckZero.Name = "CheckZero"
        Me.CheckZero.Size = New System.Drawing.Size(16, 15)
        Me.CheckZero.TabIndex = 5
        '
        'ThematicDataOptions
        '
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "ThematicDataOptions"
        Me.Size = New System.Drawing.Size(432, 236)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
