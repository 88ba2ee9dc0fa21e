' Stand-in for the outside map engine: the shape importer and the projection (DraberioMap3).
Imports DraberioMapLibrary3

Namespace DraberioMap3

    Public Class CProjection
        Public ReadOnly Property InputProjection As String
        Public ReadOnly Property OutputProjection As String

        Public Function ReprojectXY(ByVal Count As Integer, ByRef X As Array, ByRef Y As Array) As Boolean
            Return False
        End Function
    End Class

    Public Class CImport
        Public Event ImportStatus(ByRef msgOperation As String, ByRef percComplete As Short, ByRef Cancel As Boolean)
        Public Event ImportError(ByRef msgOperation As String, ByRef msgError As String, ByRef usraction As VBA.VbMsgBoxResult)
        Public Property Filename As String

        Public ReadOnly Property NrOfAttributes As Integer
            Get
                Return 0
            End Get
        End Property

        Public ReadOnly Property AttributeField(ByVal Index As Integer) As String
            Get
                Return Nothing
            End Get
        End Property

        Public Sub FileOpen(ByVal File As String)
            Filename = File
        End Sub

        ''' <summary>Writes the open file into an MPL layer file.</summary>
        Public Function Convert(ByVal OutputFile As String, ByVal IDField As String, ByVal NameField As String, ByVal SkipNullIDs As Boolean, ByVal Points As Boolean, ByVal Lines As Boolean, ByVal Polygons As Boolean, ByVal Use32Bit As Boolean, ByVal InputProjection As String, ByVal OutputProjection As String, Optional ByVal Range As CExtent = Nothing, Optional ByVal UnitMeter As Double = 1) As Boolean
            Return False
        End Function

        Public Sub FileClose()
            Filename = Nothing
        End Sub
    End Class

    Public Class CImportClass
        Inherits CImport
    End Class
End Namespace
