Namespace UI
Partial Class ProjectionSave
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

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents TextName As System.Windows.Forms.TextBox
    Friend WithEvents TextID As System.Windows.Forms.TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextName = New System.Windows.Forms.TextBox()
        Me.TextID = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(264, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Name/Description for this Coordinate system:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'TextName
        '
        Me.TextName.Location = New System.Drawing.Point(24, 24)
        Me.TextName.Name = "TextName"
        Me.TextName.Size = New System.Drawing.Size(288, 20)
        Me.TextName.TabIndex = 1
        Me.TextName.Text = ""
        '
        'TextID
        '
        Me.TextID.Location = New System.Drawing.Point(80, 72)
        Me.TextID.Name = "TextID"
        Me.TextID.Size = New System.Drawing.Size(160, 20)
        Me.TextID.TabIndex = 3
        Me.TextID.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(24, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(264, 23)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Short Name/ID (i.e. EPSG code)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(240, 112)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.TabIndex = 8
        Me.ButtonCancel.Text = "Cancel"
        '
        'ButtonOK
        '
        Me.ButtonOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonOK.Location = New System.Drawing.Point(152, 112)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.TabIndex = 7
        Me.ButtonOK.Text = "OK"
        '
        'ProjectionSave
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(336, 150)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.TextID)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextName)
        Me.Controls.Add(Me.Label1)
        Me.Name = "ProjectionSave"
        Me.ShowInTaskbar = False
        Me.Text = "Save Coordinate System"
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
