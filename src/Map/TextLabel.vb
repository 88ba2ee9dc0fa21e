' Wraps an engine label and exposes its colour, font, angles, style, border and two settings kept
' in its Tag string. Layer.TextLabel creates it only for vector layers. Tag carries a numeric
' Parameter as its first "|"-separated field and the marker "|smart|" for AvoidOverlaps. Both
' properties edit the same string and keep each other's part. For example, Parameter 7 followed by
' AvoidOverlaps True gives "7|smart|". The nested Border class wraps the label's border in the
' same way.
Imports DraberioMapLibrary3
Imports DraberioMap3
Imports System.Drawing
Imports System.Runtime.InteropServices.Marshal

Namespace Map
Public NotInheritable Class TextLabel
    Implements IDisposable


    Private myLabel As ILabel

    Friend Sub New(ByVal s As ILabel)
        myLabel = s
    End Sub

    Public Sub Dispose() Implements System.IDisposable.Dispose
        myLabel = Nothing
    End Sub

    ''' <summary>
    ''' Bestimmt die Farbe des Labels
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Color() As Color
        Get
            ' Label colour is converted in Win32 COLORREF form, while the Border class below uses
            ' OLE colours.
            Color = ColorTranslator.FromWin32(myLabel.Font.Color)
        End Get
        Set(ByVal Value As Color)
            myLabel.Font.Color = ColorTranslator.ToWin32(Value)
        End Set
    End Property

    ''' <summary>
    ''' Das font des Labels
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Font() As Font
        Get
            Font = Utility.GetFont(CType(myLabel.Font, IFont), GraphicsUnit.Pixel)
        End Get
        Set(ByVal Value As Font)
            Dim sf As IFont = CType(myLabel.Font, IFont)
            Utility.SetFont(Value, sf)
        End Set
    End Property


    ''' <summary>
    ''' Drehwinkel der Baseline (Grundlinie)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property AngleBaseline() As Double
        Get
            Return myLabel.Font.AngleBaseLine / 10
        End Get
        Set(ByVal Value As Double)
            ' The engine holds ten times the public angle: setting 45 stores 450, and reading 450
            ' returns 45.
            myLabel.Font.AngleBaseLine = Value * 10
        End Set
    End Property

    ''' <summary>
    ''' Drehwinkel jedes einzelnen Charakters (Zeichen)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property AngleCharacter() As Double
        Get
            ' Passed through unscaled, unlike AngleBaseline.
            Return myLabel.Font.AngleCharacters
        End Get
        Set(ByVal Value As Double)
            myLabel.Font.AngleCharacters = Value
        End Set
    End Property

    ''' <summary>
    ''' Nutzt gewisse Mechanismen damit das Label nicht Überlappungen in anderen Layern verursacht
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property AvoidOverlaps() As Boolean
        Get
            If myLabel.Tag Is Nothing Then Return False
            ' Any occurrence of the marker counts, wherever it sits in Tag.
            Dim p As Integer = myLabel.Tag.IndexOf("|smart|")
            Return p >= 0
        End Get
        Set(ByVal Value As Boolean)
            If myLabel.Tag Is Nothing Then myLabel.Tag = ""
            If Value Then
                ' Checked first so that setting True twice leaves a single marker.
                If myLabel.Tag.IndexOf("|smart|") < 0 Then
                    myLabel.Tag = myLabel.Tag & "|smart|"
                End If
            Else
                ' Removes every occurrence. For example, "5|smart|" becomes "5", and the Parameter
                ' field stays untouched.
                myLabel.Tag = myLabel.Tag.Replace("|smart|", "")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Wenn aktiv, wird das Label vergrössert desto mehr Punkte mehrere Punkte überlappen
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SizeAsPointSymbol() As Boolean
        Get
            Return myLabel.ScaleLabel
        End Get
        Set(ByVal Value As Boolean)
            myLabel.ScaleLabel = Value
        End Set
    End Property

    ''' <summary>
    ''' Zusatzinformation 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Parameter() As Integer
        Get
            Try
                ' String comparison with Nothing is also true for "", so both cases end here; the
                ' getter therefore may write "" into Tag as a side effect.
                If myLabel.Tag = Nothing Then
                    myLabel.Tag = ""
                End If
                Dim Values As String() = myLabel.Tag.Split(New Char() {"|"c})
                ' Only the first field is read. "5|smart|" gives 5, while an empty Tag or a
                ' non-number such as "x|smart|" throws, is caught, and yields 0.
                Return Integer.Parse(Values(0))
            Catch
            End Try
            Return 0
        End Get
        Set(ByVal Value As Integer)
            If myLabel.Tag = Nothing Then
                myLabel.Tag = ""
            End If
            Dim Values As String() = myLabel.Tag.Split(New Char() {"|"c})
            ' Replaces only the first field and rejoins the rest. "|smart|" splits into "",
            ' "smart" and "", so setting 9 gives "9|smart|"; an empty Tag gives just "9".
            Values(0) = Value.ToString
            myLabel.Tag = String.Join("|", Values)
        End Set
    End Property

    Public Enum LabelStyles
        None = 0
        LabelAbove = 1
        LabelAside = 2
        LabelCenter = 3
        IDAbove = 64
        IDAside = 65
        IDCenter = 66
        NameAbove = 67
        NameAside = 68
        NameCenter = 69
    End Enum
    ''' <summary>
    ''' Bestimmt das Label (Style)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Style() As LabelStyles
        Get
            ' The engine's none style is reported as zero; every other engine value is cast by
            ' number, so these public numbers must equal the engine's, e.g. 67 passes through as
            ' 67.
            If myLabel.Style = mplLabelStyle.mplLabelStyleNone Then
                Return 0
            Else
                Return CType(myLabel.Style, LabelStyles)
            End If
        End Get
        Set(ByVal Value As LabelStyles)
            If Value = LabelStyles.None Then
                ' None is written as the raw value zero rather than as a named engine constant.
                myLabel.Style = CType(0, mplLabelStyle)
            Else
                myLabel.Style = CType(Value, mplLabelStyle)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Wraps a label's border. LabelBorder creates a new instance on each read around what
    ''' myLabel.Border returns, so settings go to that engine object, not to this wrapper.
    ''' </summary>
    Public NotInheritable Class Border
        Implements IDisposable

        Private myBorder As _IBorder

        Friend Sub New(ByVal l As _IBorder)
            myBorder = l
        End Sub

        Public Sub Dispose() Implements System.IDisposable.Dispose
            myBorder = Nothing
        End Sub

        Public Enum BorderStyles
            None = 0
            Rectangle = 1
            RoundedRect = 2
            Ellipse = 3
            Halo = 4
        End Enum


        Public Property Style() As BorderStyles
            Get
                ' This file lacks Option Strict, so the engine style converts to BorderStyles
                ' implicitly by number; the same holds for the fill and line styles below.
                Return myBorder.Style
            End Get
            Set(ByVal Value As BorderStyles)
                myBorder.Style = Value
            End Set
        End Property

        Public Property FillColor() As System.Drawing.Color
            Get
                ' Border colours use OLE form, unlike the label colour above, which uses Win32
                ' form.
                Return System.Drawing.ColorTranslator.FromOle(myBorder.Fill.Color)
            End Get
            Set(ByVal Value As System.Drawing.Color)
                myBorder.Fill.Color = System.Drawing.ColorTranslator.ToOle(Value)
            End Set
        End Property

        Public Property FillStyle() As FillStyles
            Get
                Return myBorder.Fill.Style
            End Get
            Set(ByVal Value As FillStyles)
                myBorder.Fill.Style = Value
            End Set
        End Property

        Public Property LineColor() As System.Drawing.Color
            Get
                Return System.Drawing.ColorTranslator.FromOle(myBorder.Line.Color)
            End Get
            Set(ByVal Value As System.Drawing.Color)
                myBorder.Line.Color = System.Drawing.ColorTranslator.ToOle(Value)
            End Set
        End Property

        Public Property LineSize() As Double
            Get
                ' Width is passed through unchanged in whatever units the engine uses.
                Return myBorder.Line.Width
            End Get
            Set(ByVal Value As Double)
                myBorder.Line.Width = Value
            End Set
        End Property


        Public Property LineStyle() As LineStyles
            Get
                Return myBorder.Line.Style
            End Get
            Set(ByVal Value As LineStyles)
                myBorder.Line.Style = Value
            End Set
        End Property
    End Class

    Public ReadOnly Property LabelBorder() As Border
        Get
            Return New Border(myLabel.Border)
        End Get
    End Property
End Class
End Namespace
