' Exposes the hill-shading settings of a grid layer's Z data as .NET properties. The constructor
' takes the shade object only from a Grid layer whose object is a CD2Grid with valid Z data, and
' in every other case Com stays Nothing. Most properties check Com and, when it is Nothing, return
' 0, False or 0.0 and ignore writes. Dispose only drops the reference, and Com is set nowhere but
' the constructor, so a new wrapper must be built from the layer to regain access.
Imports Draberio.MapControl.Map.ThematicData
Namespace Map
    Partial Public NotInheritable Class ThematicData

        Public NotInheritable Class Shading
            Implements IDisposable
            ''' <summary>
            ''' Shade object of the grid's Z data; Nothing when the layer offers none, which turns
            ''' the checking properties into no-ops that return defaults.
            ''' </summary>
            Private Com As DraberioGrid3.CShade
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
                        ' Missing or invalid Z data also leaves Com as Nothing, so no shade object
                        ' is taken from data that fails validation.
                        If .ZData Is Nothing Then Return
                        If Not .ZData.Valid Then Return
                        Com = .ZData.Shade
                    End With
                Else
                    Com = Nothing
                End If
            End Sub

            ''' <summary>
            ''' Only drops the reference; afterwards every checking property returns its default and
            ''' ignores writes.
            ''' </summary>
            Friend Sub Dispose()
                Com = Nothing
            End Sub

            Private Sub System_IDisposable_Dispose() Implements System.IDisposable.Dispose
                Me.Dispose()
            End Sub

            Public Property Visible() As Boolean
                Get
                    Return If(Com Is Nothing, False, Com.Enabled)
                End Get
                Set(ByVal value As Boolean)
                    If Com Is Nothing Then Return
                    Com.Enabled = value
                End Set
            End Property
            ''' <summary>
            ''' Altitude is stored as a whole number: CInt rounds to the nearest integer with halves
            ''' going to the even neighbour, so 30.4 and 30.5 are both stored as 30.
            ''' </summary>
            Public Property Altitude() As Double
                Get
                    Return If(Com Is Nothing, 0.0#, Com.Altitude)
                End Get
                Set(ByVal value As Double)
                    If Com Is Nothing Then Return
                    Com.Altitude = CInt(value)
                End Set
            End Property

            ''' <summary>
            ''' Same rounding as Altitude, e.g. 314.6 is stored as 315.
            ''' </summary>
            Public Property Azimuth() As Double
                Get
                    Return If(Com Is Nothing, 0.0#, Com.Azimuth)
                End Get
                Set(ByVal value As Double)
                    If Com Is Nothing Then Return
                    Com.Azimuth = CInt(value)
                End Set
            End Property

            ''' <summary>
            ''' Brightness is shown in percent but stored as a fraction: setting 40 stores 0.4, and
            ''' a stored 0.4 reads back as 40. Mid and Max use the same scaling.
            ''' </summary>
            Public Property MinBrightness() As Double
                Get
                    Return If(Com Is Nothing, 0.0#, Com.MinIntensity * 100.0#)
                End Get
                Set(ByVal value As Double)
                    If Com Is Nothing Then Return
                    Com.MinIntensity = value / 100.0#
                End Set
            End Property

            Public Property MidBrightness() As Double
                Get
                    Return If(Com Is Nothing, 0.0#, Com.MidIntensity * 100.0#)
                End Get
                Set(ByVal value As Double)
                    If Com Is Nothing Then Return
                    Com.MidIntensity = value / 100.0#
                End Set
            End Property

            Public Property MaxBrightness() As Double
                Get
                    Return If(Com Is Nothing, 0.0#, Com.MaxIntensity * 100.0#)
                End Get
                Set(ByVal value As Double)
                    If Com Is Nothing Then Return
                    Com.MaxIntensity = value / 100.0#
                End Set
            End Property

            Public Property ScaleFactor() As Double
                Get
                    Return If(Com Is Nothing, 0.0#, Com.ScaleFactor)
                End Get
                Set(ByVal value As Double)
                    If Com Is Nothing Then Return
                    Com.ScaleFactor = value
                End Set
            End Property

            Public Property ScaleMultiplier() As Double
                Get
                    Return If(Com Is Nothing, 0.0#, Com.ScaleMultiplier)
                End Get
                Set(ByVal value As Double)
                    If Com Is Nothing Then Return
                    Com.ScaleMultiplier = value
                End Set
            End Property

            Public Property ScaleAutomatic() As Boolean
                Get
                    Return If(Com Is Nothing, False, Com.ScaleAutomatic)
                End Get
                Set(ByVal value As Boolean)
                    If Com Is Nothing Then Return
                    Com.ScaleAutomatic = value
                End Set
            End Property

            ''' <summary>
            ''' Setting the class count also resets the shade indexes: the first becomes 1 and the
            ''' middle is NrOfClasses \ 2, read back after the write and divided as integers, so 7
            ''' classes give a middle index of 3; MidShadeIndexAutomatic is then switched on.
            ''' </summary>
            Public Property ColorCount() As Integer
                Get
                    Return If(Com Is Nothing, 0, Com.NrOfClasses)
                End Get
                Set(ByVal value As Integer)
                    If Com Is Nothing Then Return
                    With Com
                        .NrOfClasses = value
                        .FirstShadeIndex = 1
                        .MidShadeIndex = .NrOfClasses \ 2
                        .MidShadeIndexAutomatic = True
                    End With
                End Set
            End Property

            ''' <summary>
            ''' Enhanced shading is version 20 of the shade object and plain shading version 10; the
            ''' getter is True only for exactly 20.
            ''' </summary>
            Public Property EnhancedShading() As Boolean
                Get
                    Return Com.VersionLoaded = 20
                End Get
                Set(ByVal value As Boolean)
                    If value Then
                        Com.VersionLoaded = 20
                    Else
                        Com.VersionLoaded = 10
                    End If
                End Set
            End Property

            ''' <summary>
            ''' Values are passed to CombineOption and read back unchanged, so they must match the
            ''' numbers the shade object uses.
            ''' </summary>
            Public Enum ColorCombination
                None = 0
                RangeColors = 1
                Background = 2
            End Enum

            Public Property CombinedShading() As ColorCombination
                Get
                    Return Com.CombineOption
                End Get
                Set(ByVal value As ColorCombination)
                    Com.CombineOption = value
                End Set
            End Property

            ''' <summary>
            ''' scale starts as the stored ScaleFactor and is passed to the object's GetScaleFactor;
            ''' when that call returns True the value scale holds afterwards is returned, otherwise
            ''' 0.
            ''' </summary>
            Public Function GetScaleFactor() As Double
                Dim scale As Double = Com.ScaleFactor
                If Com.GetScaleFactor(scale) Then Return scale Else Return 0.0#
            End Function

        End Class


    End Class
End Namespace
