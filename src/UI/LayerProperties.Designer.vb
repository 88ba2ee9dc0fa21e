Namespace UI

Partial Class LayerProperties
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents LabelProperties As LabelProperties
    Friend WithEvents ThematicProperties As ThematicProperties
    Friend WithEvents LayerStyle As LayerStyle
    Friend WithEvents LayerCoordinates As LayerCoordinates
    Public WithEvents TabPages As System.Windows.Forms.TabControl
    Public WithEvents TabLabels As System.Windows.Forms.TabPage
    Public WithEvents TabData As System.Windows.Forms.TabPage
    Public WithEvents TabCoordinates As System.Windows.Forms.TabPage
    Public WithEvents TabStyle As System.Windows.Forms.TabPage

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabPages = New System.Windows.Forms.TabControl
        Me.TabStyle = New System.Windows.Forms.TabPage
        Me.LayerStyle = New LayerStyle
        Me.TabLabels = New System.Windows.Forms.TabPage
        Me.LabelProperties = New LabelProperties
        Me.TabData = New System.Windows.Forms.TabPage
        Me.ThematicProperties = New ThematicProperties
        Me.TabCoordinates = New System.Windows.Forms.TabPage
        Me.LayerCoordinates = New LayerCoordinates
        Me.TabPages.SuspendLayout()
        Me.TabStyle.SuspendLayout()
        Me.TabLabels.SuspendLayout()
        Me.TabData.SuspendLayout()
        Me.TabCoordinates.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabPages
        '
        Me.TabPages.Controls.Add(Me.TabStyle)
        Me.TabPages.Controls.Add(Me.TabLabels)
        Me.TabPages.Controls.Add(Me.TabData)
        Me.TabPages.Controls.Add(Me.TabCoordinates)
        Me.TabPages.Location = New System.Drawing.Point(0, 0)
        Me.TabPages.Name = "TabPages"
        Me.TabPages.SelectedIndex = 0
        Me.TabPages.Size = New System.Drawing.Size(440, 328)
        Me.TabPages.TabIndex = 1
        '
        'TabStyle
        '
        Me.TabStyle.Controls.Add(Me.LayerStyle)
        Me.TabStyle.Location = New System.Drawing.Point(4, 22)
        Me.TabStyle.Name = "TabStyle"
        Me.TabStyle.Size = New System.Drawing.Size(432, 302)
        Me.TabStyle.TabIndex = 0
        Me.TabStyle.Text = " Properties "
        '
        'LayerStyle
        '
        Me.LayerStyle.Location = New System.Drawing.Point(0, 0)
        Me.LayerStyle.MapLayer = Nothing
        Me.LayerStyle.Name = "LayerStyle"
        Me.LayerStyle.Size = New System.Drawing.Size(432, 296)
        Me.LayerStyle.TabIndex = 0
        '
        'TabLabels
        '
        Me.TabLabels.Controls.Add(Me.LabelProperties)
        Me.TabLabels.Location = New System.Drawing.Point(4, 22)
        Me.TabLabels.Name = "TabLabels"
        Me.TabLabels.Size = New System.Drawing.Size(432, 302)
        Me.TabLabels.TabIndex = 1
        Me.TabLabels.Text = " Labels "
        Me.TabLabels.Visible = False
        '
        'LabelProperties
        '
        Me.LabelProperties.Location = New System.Drawing.Point(0, 0)
        Me.LabelProperties.MapLayer = Nothing
        Me.LabelProperties.Name = "LabelProperties"
        Me.LabelProperties.Size = New System.Drawing.Size(432, 296)
        Me.LabelProperties.TabIndex = 0
        '
        'TabData
        '
        Me.TabData.Controls.Add(Me.ThematicProperties)
        Me.TabData.Location = New System.Drawing.Point(4, 22)
        Me.TabData.Name = "TabData"
        Me.TabData.Size = New System.Drawing.Size(432, 302)
        Me.TabData.TabIndex = 2
        Me.TabData.Text = " Data "
        Me.TabData.Visible = False
        '
        'ThematicProperties
        '
        Me.ThematicProperties.Location = New System.Drawing.Point(0, 0)
        Me.ThematicProperties.MapLayer = Nothing
        Me.ThematicProperties.Name = "ThematicProperties"
        Me.ThematicProperties.Size = New System.Drawing.Size(432, 296)
        Me.ThematicProperties.TabIndex = 0
        '
        'TabCoordinates
        '
        Me.TabCoordinates.Controls.Add(Me.LayerCoordinates)
        Me.TabCoordinates.Location = New System.Drawing.Point(4, 22)
        Me.TabCoordinates.Name = "TabCoordinates"
        Me.TabCoordinates.Size = New System.Drawing.Size(432, 302)
        Me.TabCoordinates.TabIndex = 3
        Me.TabCoordinates.Text = " Coordinates "
        Me.TabCoordinates.Visible = False
        '
        'LayerCoordinates
        '
        Me.LayerCoordinates.Location = New System.Drawing.Point(0, 0)
        Me.LayerCoordinates.MapLayer = Nothing
        Me.LayerCoordinates.Name = "LayerCoordinates"
        Me.LayerCoordinates.Size = New System.Drawing.Size(432, 296)
        Me.LayerCoordinates.TabIndex = 0
        '
        'LayerProperties
        '
        Me.Controls.Add(Me.TabPages)
        Me.Name = "LayerProperties"
        Me.Size = New System.Drawing.Size(440, 328)
        Me.TabPages.ResumeLayout(False)
        Me.TabStyle.ResumeLayout(False)
        Me.TabLabels.ResumeLayout(False)
        Me.TabData.ResumeLayout(False)
        Me.TabCoordinates.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
