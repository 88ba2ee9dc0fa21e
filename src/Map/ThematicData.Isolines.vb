Namespace Map
    Partial Public NotInheritable Class ThematicData

        ''' <summary>
        ''' Wraps the isoline object of a grid layer's Z data. It uses the same rules as Shading:
        ''' without that object, getters return defaults and setters do nothing.
        ''' </summary>
        Public NotInheritable Class Isolines
            Implements IDisposable
            Private Com As DraberioGrid3.CIsoline
            ''' <summary>
            ''' This constructor is called internally. Do not touch.
            ''' </summary>
            ''' <param name="l"></param>
            ''' <remarks></remarks>
            Friend Sub New(ByVal l As Layer)
                Com = Nothing
                If l.LayerType <> LayerTypes.Grid Then Return
                If TypeOf l.Com Is DraberioGrid3.CD2Grid Then
                    With DirectCast(l.Com, DraberioGrid3.CD2Grid)
                        If .ZData Is Nothing Then Return
                        If Not .ZData.Valid Then Return
                        Com = .ZData.Isoline
                    End With
                Else
                    Com = Nothing
                End If
            End Sub

            ''' <summary>
            ''' Only drops the reference. The isoline object stays owned by the grid's Z data.
            ''' </summary>
            Friend Sub Dispose()
                Com = Nothing
            End Sub

            Private Sub System_IDisposable_Dispose() Implements System.IDisposable.Dispose
                Me.Dispose()
            End Sub

            ''' <summary>Determines whether the isolines are visible.</summary>
            ''' <value>visibility state</value>
            Public Property Visible() As Boolean
                Get
                    Return If(Com Is Nothing, False, Com.Enabled)
                End Get
                Set(ByVal value As Boolean)
                    If Com Is Nothing Then Return
                    Com.Enabled = value
                End Set
            End Property

            ''' <summary>Gets or sets the line color. With LineColorThematic the lines are drawn in
            ''' generated colours instead.</summary>
            ''' <value></value>
            Public Property LineColor() As System.Drawing.Color
                Get
                    Return If(Com Is Nothing, Nothing, ColorTranslator.FromOle(Com.Line.Color))
                End Get
                Set(ByVal value As System.Drawing.Color)
                    If Com Is Nothing Then Return
                    ' ToOle keeps only red, green and blue, so alpha is lost. System colours are
                    ' stored as OLE system colour references.
                    Com.Line.Color = System.Drawing.ColorTranslator.ToOle(value)
                End Set
            End Property

            ''' <summary>Sets the automatic generated color use by the isolines.</summary>
            ''' <value></value>
            Public Property LineColorThematic() As Boolean
                Get
                    Return If(Com Is Nothing, False, Com.LineUseRangeColor)
                End Get
                Set(ByVal value As Boolean)
                    If Com Is Nothing Then Return
                    Com.LineUseRangeColor = value
                End Set
            End Property

            ''' <summary>Gets or sets the size of the isolines</summary>
            ''' <value></value>
            Public Property LineSize() As Double
                Get
                    Return If(Com Is Nothing, 0.0#, Com.Line.Width)
                End Get
                Set(ByVal value As Double)
                    If Com Is Nothing Then Return
                    Com.Line.Width = value
                End Set
            End Property

            ''' <summary>Sets the linestyle</summary>
            ''' <value></value>
            Public Property LineStyle() As LineStyles
                Get
                    ' Returns Solid when there is no isoline object.
                    Return If(Com Is Nothing, LineStyles.Solid, Com.Line.Style)
                End Get
                Set(ByVal value As LineStyles)
                    If Com Is Nothing Then Return
                    Com.Line.Style = value
                End Set
            End Property

            ''' <summary>Sets visibility of isoline labels</summary>
            ''' <value></value>
            ''' <remarks>Depending on other settings, labels are drawn at different locations.
            ''' Use <seealso>LabelDistance</seealso> to adjust label positions</remarks>
            Public Property LabelsVisible() As Boolean
                Get
                    Return If(Com Is Nothing, False, Com.LabelVisible)
                End Get
                Set(ByVal value As Boolean)
                    If Com Is Nothing Then Return
                    Com.LabelVisible = value
                End Set
            End Property

            ''' <summary>Not used</summary>
            ''' <value></value>
            ''' <remarks>Kept for compatibility - do not use</remarks>
            Public Property LabelAllLines() As Boolean
                Get
                    Return If(Com Is Nothing, False, Com.LabelAllLines)
                End Get
                Set(ByVal value As Boolean)
                    If Com Is Nothing Then Return
                    Com.LabelAllLines = value
                End Set
            End Property

            ''' <summary>Get or set the color of the isoline labels</summary>
            ''' <value></value>
            Public Property LabelColor() As System.Drawing.Color
                Get
                    ' Returns Color.Empty when there is no isoline object. FromOle always gives
                    ' full alpha, so a translucent colour set earlier reads back opaque.
                    Return If(Com Is Nothing, Nothing, ColorTranslator.FromOle(Com.Font.Color))
                End Get
                Set(ByVal value As System.Drawing.Color)
                    If Com Is Nothing Then Return
                    Com.Font.Color = ColorTranslator.ToOle(value)
                End Set
            End Property

            ''' <summary>Sets the font for the isoline labels</summary>
            ''' <value></value>
            Public Property LabelFont() As System.Drawing.Font
                Get
                    ' System.Drawing.Font is immutable, so changing the labels requires assigning
                    ' a new Font through the setter.
                    If Com Is Nothing Then Return Nothing
                    Dim f As DraberioMapLibrary3.IFont = DirectCast(Com.Font, DraberioMapLibrary3.IFont)
                    Return Utility.GetFont(f, GraphicsUnit.Pixel)
                End Get
                Set(ByVal value As System.Drawing.Font)
                    If Com Is Nothing Then Return
                    Dim f As DraberioMapLibrary3.IFont = DirectCast(Com.Font, DraberioMapLibrary3.IFont)
                    Utility.SetFont(value, f)
                End Set
            End Property

            ''' <summary>Sets or gets the label distance</summary>
            ''' <value>Percent value</value>
            ''' <remarks>Depending on other settings, labels are drawn at different locations.
            ''' Use this property to adjust label positions.</remarks>
            Public Property LabelDistance() As Integer
                Get
                    ' Shown as a whole percent but stored as a fraction, and the getter rounds
                    ' with CInt. A stored 2.5 reads as 250.
                    Return If(Com Is Nothing, 0, CInt(Com.LabelDistance * 100.0#))
                End Get
                Set(ByVal value As Integer)
                    If Com Is Nothing Then Return
                    ' Enforces a floor of 1.0. Setting 250 stores 2.5, while setting 40 stores 1.0
                    ' and reads back as 100.
                    Com.LabelDistance = Math.Max(value / 100.0#, 1.0#)
                End Set
            End Property
        End Class

    End Class
End Namespace
