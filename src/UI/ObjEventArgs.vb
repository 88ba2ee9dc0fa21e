Namespace UI
    ''' <summary>
    ''' Carries the object an event is about: a String, a Layer, Layers or Nothing.
    ''' </summary>
    Public Class ObjEventArgs
        Inherits System.EventArgs

        Private myObj As Object

        Public Sub New(ByVal obj As Object)
            myObj = obj
        End Sub

        Public ReadOnly Property Obj() As Object
            Get
                Return myObj
            End Get
        End Property
    End Class
End Namespace
