' Supplies a component license whose key source depends on the usage mode. At run time it uses the
' key that design time saved into the assembly; at design time it tries a registry value first and
' then the base license-file lookup. A design-time key that passes IsKeyValid is written back to
' the context, so the built assembly carries it for run time. IsKeyValid also stores each key it
' accepts in the shared myKey field, which GetLicense reads after the base call. DraberioLicense
' only holds the key text.
Imports System.ComponentModel
Imports Microsoft.Win32


#Region "License Provider Class"
Public NotInheritable Class DraberioLicenseProvider
    Inherits LicFileLicenseProvider
#Region " License "
    ''' <summary>
    ''' Written by IsKeyValid as a side effect and read by GetLicense to recover the key the base
    ''' provider validated.
    ''' </summary>
    Private myKey As String
    Public Overrides Function GetLicense(ByVal context As LicenseContext, ByVal type As Type, ByVal instance As Object, ByVal allowExceptions As Boolean) As License
        Dim license As License = Nothing
        Try
            If context.UsageMode = LicenseUsageMode.Runtime Then
                ' Reads the key an earlier design-time run stored with SetSavedLicenseKey.
                myKey = context.GetSavedLicenseKey(type, Nothing)
                If IsKeyValid(myKey, Me.GetType) Then
                    license = New DraberioLicense(myKey)
                    Console.WriteLine("Draberio Runtime License: taken from Assembly")
                Else
                    ' An invalid run-time key yields Nothing without an exception, even when
                    ' allowExceptions is True.
                    Return Nothing
                End If
            Else
                ' Cleared so that a non-Nothing value after the base call can only come from the
                ' base provider calling the overridden IsKeyValid.
                myKey = Nothing
                ' Takes the first registry value whose text begins with "02".
                Dim regK As Object = RegKey("02")
                If Not regK Is Nothing Then
                    license = New DraberioLicense(regK.ToString)
                    Console.WriteLine("Draberio Developer License: taken from Registry")
                Else
                    license = MyBase.GetLicense(context, type, instance, allowExceptions)
                    If Not license Is Nothing Then
                        ' Re-wraps the base result as a DraberioLicense built from the key
                        ' IsKeyValid captured.
                        If Not myKey Is Nothing Then license = New DraberioLicense(myKey)
                    End If
                End If
                If Not license Is Nothing Then
                    If IsKeyValid(license.LicenseKey, Me.GetType) Then
                        myKey = license.LicenseKey
                        ' Saving the key here is what lets the run-time branch above find one in
                        ' applications built with this control.
                        context.SetSavedLicenseKey(type, myKey)
                        Console.WriteLine("Draberio Developer License: saved to output Assembly")
                    Else
                        license = Nothing
                        myKey = Nothing
                    End If
                End If
                If license Is Nothing Then MessageBox.Show("Draberio.MapControl: No developer license found, switching to Trial version mode...")
            End If
        Catch e As Exception
            MessageBox.Show("Draberio.MapControl.GetLicense Exception: " & e.Message & Environment.NewLine & e.StackTrace)
            If allowExceptions Then
                Throw e
            Else
                license = Nothing
            End If
        End Try
        Return license
    End Function

    ''' <summary>
    ''' Accepts every non-empty string, and records it in myKey for GetLicense.
    ''' </summary>
    Protected Overrides Function IsKeyValid(ByVal key As String, ByVal type As Type) As Boolean
        If key Is Nothing Then Return False
        If key.Length = 0 Then Return False
        myKey = key
        Return True
    End Function
#End Region

#Region " Config "
    ''' <summary>
    ''' Returns the first value under HKLM\SOFTWARE\Draberio\Licenses whose text starts with code,
    ''' or Nothing when the key or such a value is absent.
    ''' </summary>
    Private Function RegKey(ByVal code As String) As Object
        Dim rk As Microsoft.Win32.RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Draberio\Licenses")
        If rk Is Nothing Then Return Nothing

        ' The enumeration order of the value names decides the winner: with values "02ABC" and
        ' "03XYZ" and code "02", the result is "02ABC".
        Dim swz() As String = rk.GetValueNames
        For Each sw As String In swz
            Dim o As String = rk.GetValue(sw).ToString
            If o.StartsWith(code) Then Return (o)
        Next
        Return Nothing
    End Function
#End Region

End Class
#End Region

#Region "License Class"
Friend NotInheritable Class DraberioLicense
    Inherits License

    Dim myKey As String = Nothing
    Dim myName As String = Nothing

    Public Sub New(ByVal Key As String)
        myKey = Key
    End Sub

    Public Overrides ReadOnly Property LicenseKey() As String
        Get
            Return myKey
        End Get
    End Property

    ''' <summary>
    ''' Empty because the license holds no resources.
    ''' </summary>
    Public Overrides Sub Dispose()
    End Sub
End Class
#End Region
