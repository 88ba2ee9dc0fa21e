' Holds an enabled flag, a Min and Max bound, a colour and a transparency flag as plain public
' fields.
Imports System.Drawing.Imaging
Namespace Map
    Partial Public NotInheritable Class ThematicData

        Public Structure NoDataRange
            Public Enabled As Boolean
            Public Min As Double
            Public Max As Double
            Public Color As Color
            Public Transparent As Boolean
        End Structure

    End Class
End Namespace
