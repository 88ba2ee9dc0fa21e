Namespace UI
Partial Class DataNavigate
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
    Friend WithEvents ToolBar As System.Windows.Forms.ToolBar

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer.
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(DataNavigate))
        Me.ToolBar = New System.Windows.Forms.ToolBar()
        Me.ButtonBegin = New System.Windows.Forms.ToolBarButton()
        Me.ButtonBackward = New System.Windows.Forms.ToolBarButton()
        Me.ButtonPrevious = New System.Windows.Forms.ToolBarButton()
        Me.ButtonStop = New System.Windows.Forms.ToolBarButton()
        Me.ButtonNext = New System.Windows.Forms.ToolBarButton()
        Me.ButtonForward = New System.Windows.Forms.ToolBarButton()
        Me.ButtonEnd = New System.Windows.Forms.ToolBarButton()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.Timer = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'ToolBar
        '
        Me.ToolBar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.ToolBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.ButtonBegin, Me.ButtonBackward, Me.ButtonPrevious, Me.ButtonStop, Me.ButtonNext, Me.ButtonForward, _
                Me.ButtonEnd})
        Me.ToolBar.ButtonSize = New System.Drawing.Size(16, 16)
        Me.ToolBar.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolBar.DropDownArrows = True
        Me.ToolBar.ImageList = Me.ImageList
        Me.ToolBar.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar.Name = "ToolBar"
        Me.ToolBar.ShowToolTips = True
        Me.ToolBar.Size = New System.Drawing.Size(440, 28)
        Me.ToolBar.TabIndex = 0
        '
        'ButtonBegin
        '
        Me.ButtonBegin.ImageIndex = 0
        Me.ButtonBegin.Tag = "begin"
        Me.ButtonBegin.ToolTipText = "First Time Step"
        '
        'ButtonBackward
        '
        Me.ButtonBackward.ImageIndex = 1
        Me.ButtonBackward.Tag = "backward"
        Me.ButtonBackward.ToolTipText = "Play Backwards"
        '
        'ButtonPrevious
        '
        Me.ButtonPrevious.ImageIndex = 2
        Me.ButtonPrevious.Tag = "previous"
        Me.ButtonPrevious.ToolTipText = "Previous Time Step"
        '
        'ButtonStop
        '
        Me.ButtonStop.ImageIndex = 3
        Me.ButtonStop.Tag = "stop"
        Me.ButtonStop.ToolTipText = "Stop"
        '
        'ButtonNext
        '
        Me.ButtonNext.ImageIndex = 4
        Me.ButtonNext.Tag = "next"
        Me.ButtonNext.ToolTipText = "Next Time Step"
        '
        'ButtonForward
        '
        Me.ButtonForward.ImageIndex = 5
        Me.ButtonForward.Tag = "forward"
        Me.ButtonForward.ToolTipText = "Play Forward"
        '
        'ButtonEnd
        '
        Me.ButtonEnd.ImageIndex = 6
        Me.ButtonEnd.Tag = "end"
        Me.ButtonEnd.ToolTipText = "Last Time Step"
        '
        'ImageList
        '
        Me.ImageList.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList.ImageStream = CType(resources.GetObject("ImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'Timer
        '
        Me.Timer.Interval = 10
        '
        'DataNavigate
        '
        Me.Controls.Add(Me.ToolBar)
        Me.Name = "DataNavigate"
        Me.Size = New System.Drawing.Size(464, 32)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents ButtonBegin As System.Windows.Forms.ToolBarButton
    Friend WithEvents ButtonBackward As System.Windows.Forms.ToolBarButton
    Friend WithEvents ButtonPrevious As System.Windows.Forms.ToolBarButton
    Friend WithEvents ButtonStop As System.Windows.Forms.ToolBarButton
    Friend WithEvents ButtonNext As System.Windows.Forms.ToolBarButton
    Friend WithEvents ButtonForward As System.Windows.Forms.ToolBarButton
    Friend WithEvents ButtonEnd As System.Windows.Forms.ToolBarButton
    Friend WithEvents Timer As System.Windows.Forms.Timer

End Class
End Namespace
