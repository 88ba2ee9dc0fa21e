' A toolbar control that steps through the time steps and parameters of a map layer's thematic
' data and replays them on a timer. Setting MapControl or MapLayer runs SetData, which picks the
' layer, fills the parameter combo and enables the buttons. The data object it stores is then
' shared by the step functions, the combo handler and the Timer, which all change TimeStep or
' Parameter. After each change they call SetText, redraw the map and raise Navigate with the
' control's Text. ForwardPlay and BackwardPlay set the sign of myStep and start the Timer. Each
' tick then moves by myStep and wraps around when PlayLoop is on.
Namespace UI
Public Class DataNavigate
    Inherits System.Windows.Forms.UserControl

    Private myText As New System.Windows.Forms.Label
    Private WithEvents myCombo As New System.Windows.Forms.ComboBox
    Private myControl As MapControl
    Private myData As Draberio.MapControl.Map.ThematicData
    Private myLayer As Draberio.MapControl.Map.Layer
    ''' <summary>
    ''' The sign sets the playback direction and the magnitude sets how many steps each tick moves;
    ''' the play functions only flip the sign, so the magnitude stays 1.
    ''' </summary>
    Private myStep As Integer = 1 'Tick-Steps
    ''' <summary>
    ''' When True, playback wraps from the last step to the first, or from the first to the last
    ''' when playing backward.
    ''' </summary>
    Private myloop As Boolean = True
    ''' <summary>
    ''' Name of the current parameter, used as the prefix of Text.
    ''' </summary>
    Private myParameter As String

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Raised after every step or parameter change; the argument carries Text, which holds the
    ''' parameter name and the current step.
    ''' </summary>
    Public Event Navigate(ByVal sender As Object, ByVal e As ObjEventArgs)

    Public Property MapControl() As MapControl
        Get
            Return myControl
        End Get
        Set(ByVal Value As MapControl)
            ' At design time the value is dropped, so nothing is bound until run time.
            If (Me.DesignMode) Then Return
            myControl = Value
            myLayer = Nothing
            If myControl Is Nothing = False Then
                ' Passing Nothing makes SetData search for the first visible layer that has
                ' thematic data.
                SetData(Nothing)
            End If
        End Set
    End Property

    Public Property MapLayer() As Draberio.MapControl.Map.Layer
        Get
            Return myLayer
        End Get
        Set(ByVal Value As Draberio.MapControl.Map.Layer)
            ' Ignored until MapControl is set. Setting MapControl later clears the layer again and
            ' reselects one.
            If myControl Is Nothing Then Return
            myLayer = Value
            SetData(myLayer)
        End Set
    End Property

    Public Property Interval() As Integer
        Get
            Return Timer.Interval
        End Get
        Set(ByVal Value As Integer)
            Timer.Interval = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property Timestep() As Integer
        Get
            If myData Is Nothing Then
                Return 1
            Else
                Return myData.TimeStep
            End If
        End Get
        Set(ByVal Value As Integer)
            If (Me.DesignMode) Then Return
            If myData Is Nothing Then Return
            ' Clamps to 1..TimeStepCount: with 10 steps, 15 becomes 10 and 0 becomes 1. It neither
            ' redraws nor raises Navigate.
            myData.TimeStep = Math.Max(1, Math.Min(Value, myData.TimeStepCount))
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property Parameter() As Integer
        Get
            If myData Is Nothing Then
                Return 1
            Else
                Return myData.Parameter
            End If
        End Get
        Set(ByVal Value As Integer)
            If (Me.DesignMode) Then Return
            If myData Is Nothing Then Return
            ' Parameter is 1-based while the combo index is 0-based, so parameter 3 is index 2.
            ' Setting SelectedIndex also fires the combo handler, which redraws and raises
            ' Navigate if the combo is enabled.
            myData.Parameter = Math.Max(1, Math.Min(Value, myData.ParameterCount))
            If myData.Parameter <= myCombo.Items.Count Then myCombo.SelectedIndex = myData.Parameter - 1
            myParameter = myData.Parameters(myData.Parameter - 1)
            SetText()
        End Set
    End Property

    Public Property PlayLoop() As Boolean
        Get
            Return myloop
        End Get
        Set(ByVal Value As Boolean)
            myloop = Value
        End Set
    End Property

    Public Function FirstStep() As Boolean
        If myData Is Nothing Then Return False

        ' Any running playback stops first. The function returns True even when already at step 1;
        ' it returns False only when there is no data.
        Timer.Stop()

        If myData.TimeStep > 1 Then
            myData.TimeStep = 1
            SetText()
            myControl.Redraw()
            RaiseEvent Navigate(Me, New ObjEventArgs(Text))
        End If

        Return True
    End Function

    Public Function LastStep() As Boolean
        If myData Is Nothing Then Return False

        Timer.Stop()

        If myData.TimeStep < myData.TimeStepCount Then
            myData.TimeStep = myData.TimeStepCount
            SetText()
            myControl.Redraw()
            RaiseEvent Navigate(Me, New ObjEventArgs(Text))
        End If

        Return True
    End Function

    Public Function ForwardPlay() As Boolean
        If myData Is Nothing Then Return False

        myStep = Math.Abs(myStep)
        Timer.Start()
        Return True
    End Function

    Public Function BackwardPlay() As Boolean
        If myData Is Nothing Then Return False

        myStep = 0 - Math.Abs(myStep)
        Timer.Start()
        Return True
    End Function

    Public Function StopPlay() As Boolean
        If myData Is Nothing Then Return False

        Timer.Stop()
        Return True
    End Function

    Public Function NextStep() As Boolean
        If myData Is Nothing Then Return False

        Timer.Stop()

        If myData.TimeStep < myData.TimeStepCount Then
            myData.TimeStep += 1
            SetText()
            myControl.Redraw()
            RaiseEvent Navigate(Me, New ObjEventArgs(Text))
        End If

        Return True
    End Function

    Public Function PreviousStep() As Boolean
        If myData Is Nothing Then Return False

        Timer.Stop()

        If myData.TimeStep > 1 Then
            myData.TimeStep -= 1
            SetText()
            myControl.Redraw()
            RaiseEvent Navigate(Me, New ObjEventArgs(Text))
        End If

        Return True
    End Function

#Region " Events "

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        ' The counter label and combo are placed inside the toolbar, just right of the End button.
        ' The combo starts with a placeholder item until SetData refills it.
        myText.AutoSize = True
        myText.Text = "1/1    "
        ToolBar.Controls.Add(myText)
        myText.Top = 4
        myText.Left = ButtonEnd.Rectangle.Right + 3

        myCombo.DropDownStyle = ComboBoxStyle.DropDownList
        myCombo.Height = ButtonBegin.Rectangle.Height
        myCombo.Width = 220
        ToolBar.Controls.Add(myCombo)
        myCombo.Top = 2
        myCombo.Left = myText.Left + myText.Width + 3
        myCombo.Items.Add("Parameter")

        ' This width replaces the fixed 220, so the combo fills the rest of the control.
        myCombo.Width = Me.Width - ButtonEnd.Rectangle.Right - 8
    End Sub

    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
        ToolBar.Size = Me.Size
        myCombo.Width = Me.Width - myCombo.Left - 4
    End Sub

    Private Sub SetData(ByVal layer As Draberio.MapControl.Map.Layer)
        ' State is cleared and the control disabled first, so every early return leaves it
        ' disabled with no data.
        myData = Nothing
        myLayer = Nothing
        Me.Enabled = False
        If myControl Is Nothing Then Return

        If layer IsNot Nothing Then
            myLayer = layer
        Else
            ' Takes the first match in MapLayers order.
            For Each Lyr As Draberio.MapControl.Map.Layer In myControl.MapLayers
                If Lyr.Visible AndAlso Lyr.Thematic.Data IsNot Nothing Then
                    myLayer = Lyr
                    Exit For
                End If
            Next

            If myLayer Is Nothing Then Return
        End If

        myData = myLayer.Thematic.Data
        If myData Is Nothing Then Return

        Dim Params() As String = myData.Parameters

        ' With one parameter and one time step the control stays disabled, but the text is still
        ' set below.
        If myData.ParameterCount > 1 Or myData.TimeStepCount > 1 Then
            Me.Enabled = True
            ' Shows count/count so the auto-sized label takes the width of the widest counter
            ' before the combo is placed after it. SetText replaces this text at the end.
            myText.Text = myData.TimeStepCount.ToString + " / " + myData.TimeStepCount.ToString()
            myCombo.Left = myText.Left + myText.Width + 4

            Me.Enabled = True

            For Each but As ToolBarButton In ToolBar.Buttons
                ' Step buttons work only when there is more than one time step, so data with
                ' several parameters and one step can still switch parameters.
                but.Enabled = (myData.TimeStepCount > 1)
            Next

            ' While the combo is disabled, the SelectedIndexChanged handler ignores the selections
            ' made while it is filled, so no redraw or Navigate fires here.
            myCombo.Enabled = False

            myCombo.Items.Clear()
            For iParam As Integer = 0 To myData.ParameterCount - 1
                myCombo.Items.Add(Params(iParam))
                If iParam = myData.Parameter - 1 Then myCombo.SelectedIndex = iParam
            Next
            myCombo.Enabled = myData.ParameterCount > 1
            ' With a single parameter the combo is hidden as well as disabled.
            myCombo.Visible = myCombo.Enabled
        End If

        myParameter = myData.Parameters(myData.Parameter - 1)
        SetText()
    End Sub

    Private Sub SetText()
        Me.Text = myParameter
        ' The step suffix and counter appear only when there are time steps. Callers make sure
        ' myData is set before calling.
        If myData.TimeStepCount > 0 Then
            Me.Text = myParameter + " - Time step " + myData.TimeStep.ToString
            myText.Text = myData.TimeStep.ToString + " / " + myData.TimeStepCount.ToString
        End If
    End Sub

    Private Sub myCombo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles myCombo.SelectedIndexChanged
        Try
            ' SelectedIndex is -1 after Items.Clear, so that case is skipped along with changes
            ' made while the combo is disabled.
            If myCombo.Enabled And (myCombo.SelectedIndex >= 0) Then
                If Not (myData Is Nothing) AndAlso (myData.ParameterCount >= myCombo.SelectedIndex) Then
                    myData.Parameter = myCombo.SelectedIndex + 1
                    myParameter = myData.Parameters(myData.Parameter - 1)
                    SetText()
                    If Not myControl Is Nothing Then myControl.Redraw()
                    RaiseEvent Navigate(Me, New ObjEventArgs(Text))
                End If
            End If
        Catch ex As Exception
            ' Errors go to the map control's exception event instead of leaving the event handler.
            myControl.RaiseMapException(Me, ex)
        End Try
    End Sub

    Private Sub ToolBar_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar.ButtonClick

        ' Buttons are told apart by their Tag strings. A tag not listed here does nothing.
        Select Case e.Button.Tag.ToString
            Case "begin"
                FirstStep()
            Case "backward"
                BackwardPlay()
            Case "previous"
                PreviousStep()
            Case "stop"
                StopPlay()
            Case "next"
                NextStep()
            Case "forward"
                ForwardPlay()
            Case "end"
                LastStep()
        End Select
    End Sub

    ''' <summary>
    ''' Each tick moves one playback step in the direction of myStep and redraws only the active
    ''' layer.
    ''' </summary>
    Private Sub Timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer.Tick

        If myControl Is Nothing OrElse myData Is Nothing Then
            Timer.Stop()
            Return
        End If

        ' Falls back to the first map layer when no layer is set.
        If myLayer Is Nothing Then myLayer = myControl.MapLayers.Item(0)

        If myStep > 0 Then
            ' The timer pauses while the step is drawn and restarts afterwards, so the next
            ' interval counts from the end of this step.
            Timer.Stop()
            ' At step 9 of 10, myStep 1 moves to 10. At step 10 the tick wraps to 1 if looping;
            ' otherwise the step stays put, but the timer keeps running.
            If myData.TimeStep + myStep <= myData.TimeStepCount Then
                myData.TimeStep = myData.TimeStep + myStep
                SetText()
                ' Only myLayer is redrawn, unlike the full Redraw used by the manual step
                ' functions.
                myControl.DrawLayers(myLayer)
                RaiseEvent Navigate(Me, New ObjEventArgs(Text))
            ElseIf myloop = True Then
                myData.TimeStep = 1
                SetText()
                myControl.DrawLayers(myLayer)
                RaiseEvent Navigate(Me, New ObjEventArgs(Text))
            End If
            Timer.Start()
        ElseIf myStep < 0 Then
            Timer.Stop()
            ' At step 1 with myStep -1, this check fails, so the tick wraps to TimeStepCount when
            ' looping.
            If myData.TimeStep + myStep >= 1 Then
                myData.TimeStep = myData.TimeStep + myStep
                SetText()
                myControl.DrawLayers(myLayer)
                RaiseEvent Navigate(Me, New ObjEventArgs(Text))
            ElseIf myloop = True Then
                myData.TimeStep = myData.TimeStepCount
                SetText()
                myControl.DrawLayers(myLayer)
                RaiseEvent Navigate(Me, New ObjEventArgs(Text))
            End If
            Timer.Start()
        End If
    End Sub

#End Region

End Class
End Namespace
