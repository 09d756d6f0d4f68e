Imports Microsoft.Win32

Namespace Framework
    ''' <summary>
    ''' Holds licensing state read from the local-machine registry. Initialise stores the username,
    ''' organisation and key, then picks Express or Professional using IsKeyValid and GetKeyProduct.
    ''' Both of those decode a dash-separated key against the _keyChar alphabet.
    ''' </summary>
    Public NotInheritable Class Licence

#Region "Constructors"
        Private Sub New()

        End Sub
#End Region

#Region "Methods - Public Shared"
        Public Shared Sub Initialise()
            ' The key is opened read-only. If it is absent nothing changes, and the edition stays
            ' Express with the built-in default key.
            Dim registry As RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey(_registryPath, False)
            If Not registry Is Nothing Then

                Dim valueNames() As String = registry.GetValueNames
                Dim keyValue As String = Nothing

                ' Values are matched by exact name; any other values under the key are ignored.
                For Each valueNamesItem As String In valueNames
                    Select Case valueNamesItem
                        Case _pid
                            keyValue = CType(registry.GetValue(valueNamesItem), String)
                        Case "Username"
                            _username = CType(registry.GetValue(valueNamesItem), String)
                        Case "Organisation"
                            _organisation = CType(registry.GetValue(valueNamesItem), String)
                    End Select
                Next

                ' A stored key replaces the default even when it is invalid, so LicenceKey reports
                ' what the registry holds. Professional requires a key that validates for this
                ' product year and whose product code equals _productKey; every other case sets
                ' Express.
                If keyValue IsNot Nothing Then
                    _licenceKey = keyValue
                    If IsKeyValid(keyValue) Then
                        If GetKeyProduct(keyValue).Equals(_productKey) Then
                            _environmentType = EnvironmentTypes.Professional
                            Exit Sub
                        End If
                    End If
                    _environmentType = EnvironmentTypes.Express
                    Exit Sub
                End If

            End If
        End Sub

        Public Shared Function LicenceKey() As String
            Return _licenceKey
        End Function

        Public Shared Function IsKeyValid(ByVal licenceKey As String) As Boolean
            Return IsKeyValid(licenceKey, _productYear)
        End Function

        ''' <summary>
        ''' Expects at least five dash-separated parts. The first four need at least five characters
        ''' each. The fifth part's first four characters check parts one to four, and its fifth
        ''' character checks their combined total. Shorter input raises an exception from the array
        ''' index or Substring instead of returning False.
        ''' </summary>
        Private Shared Function IsKeyValid(ByVal licenceKey As String, ByVal productYear As Integer) As Boolean
            Dim keyPart() As String = licenceKey.Split("-"c)
            Dim keyGlobalTotal As Integer = 0
            Dim keySegment1 As Integer = 0
            Dim keySegment2 As Integer = 0
            Dim keySegment3 As Integer = 0

            'Loop thru the 4 pieces of the key that contain data
            For keyPartLoop As Integer = 1 To 4
                Dim keyPartItem As String = keyPart(keyPartLoop - 1)
                Dim keyPartTotal As Integer = 0
                'Total each element in the key
                For elementItemLoop As Integer = 1 To 5
                    ' Each character's value is its position in _keyChar, and a character not in
                    ' the alphabet gives -1.
                    Dim elementValue = _keyChar.IndexOf(keyPartItem.Substring(elementItemLoop - 1, 1))
                    keyPartTotal = keyPartTotal + elementValue
                    If keyPartLoop = 1 Then
                        Select Case elementItemLoop
                            Case 1
                                keySegment1 = elementValue
                            Case 2
                                ' In the first part, characters one and two encode the product
                                ' year. The second character's value minus the first's, wrapped by
                                ' GetKeyValue, must equal productYear.
                                If Not GetKeyValue(elementValue, keySegment1).Equals(productYear) Then
                                    Return False
                                End If
                        End Select
                    End If
                Next

                ' Each part's check character is the alphabet character at the part total reduced
                ' by GetKeyValidator. It is compared, ignoring case, with the matching character
                ' of part five.
                If Not _keyChar.Substring(GetKeyValidator(keyPartTotal), 1).Equals(keyPart(4).Substring(keyPartLoop - 1, 1), StringComparison.CurrentCultureIgnoreCase) Then
                    'Key is invalid so it is for either a different pid to this applicaiton or just wrong
                    Return False
                End If
                keyGlobalTotal = keyGlobalTotal + keyPartTotal
            Next

            If Not _keyChar.Substring(GetKeyValidator(keyGlobalTotal), 1).Equals(keyPart(4).Substring(4, 1), StringComparison.CurrentCultureIgnoreCase) Then
                'Key is invalid so it is for either a different pid to this applicaiton or just wrong
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' Subtracts, then wraps a negative result by M, one less than the alphabet length. For
        ''' example, value 3 with multiplier 5 gives -2, which becomes M - 2.
        ''' </summary>
        Private Shared Function GetKeyValue(ByVal value As Integer, ByVal multiplier As Integer) As Integer
            value = value - multiplier
            If value < 0 Then
                value = Len(_keyChar) - 1 + value
            End If
            Return value
        End Function
        ''' <summary>
        ''' For a non-negative total, the repeated subtraction equals total Mod M, where M is one
        ''' less than the alphabet length. So 2M + 3 reduces to 3, and a total of exactly M reduces
        ''' to 0.
        ''' </summary>
        Private Shared Function GetKeyValidator(ByVal total As Integer) As Integer
            While total - (Len(_keyChar) - 1) >= 0
                total = total - (Len(_keyChar) - 1)
            End While
            Return total
        End Function

        ''' <summary>
        ''' Yields a product code only for a key that passes IsKeyValid, and -1 otherwise. The code
        ''' comes from characters three and four of the first part, decoded the same way the year is
        ''' from characters one and two.
        ''' </summary>
        Public Shared Function GetKeyProduct(ByVal licenceKey As String) As Integer
            Dim keyPart() As String = licenceKey.Split("-"c)
            Dim keyGlobalTotal As Integer = 0
            Dim keySegment1 As Integer = 0
            Dim keySegment2 As Integer = 0
            Dim keySegment3 As Integer = 0

            If IsKeyValid(licenceKey) Then
                Dim keyPartItem As String = keyPart(0)
                Dim keyPartTotal As Integer = 0
                'Total each element in the key
                For elementItemLoop As Integer = 3 To 4
                    Dim elementValue = _keyChar.IndexOf(keyPartItem.Substring(elementItemLoop - 1, 1))
                    keyPartTotal = keyPartTotal + elementValue
                    Select Case elementItemLoop
                        Case 3
                            keySegment2 = elementValue
                        Case 4
                            Return GetKeyValue(elementValue, keySegment2)
                    End Select
                Next
            End If
            Return -1
        End Function
#End Region

#Region "Properties - Public Shared"
        Public Enum EnvironmentTypes As Integer
            Express = 0
            Professional = 1
        End Enum
        ''' <summary>
        ''' Remains Express until Initialise finds a registry key that validates with the matching
        ''' product code.
        ''' </summary>
        Private Shared _environmentType As EnvironmentTypes = EnvironmentTypes.Express
        Public Shared ReadOnly Property EnvironmentType() As EnvironmentTypes
            Get
                Return _environmentType
            End Get
        End Property

        ''' <summary>
        ''' Built-in fallback that LicenceKey reports when the registry holds no key value.
        ''' </summary>
        Private Shared _licenceKey As String = "H5N9Z-NGHC8-MEQ3W-P5QRD-Express"
        Private Shared _registryPath As String = "SOFTWARE\Pelviria Software\Project Studio\2007\"
        ''' <summary>
        ''' Holds the current user's name until Initialise reads a stored value.
        ''' </summary>
        Private Shared _username As String = My.User.Name
        Private Shared _organisation As String = ""
        Private Shared _productYear As Integer = 7
        Private Shared _keyChar As String = "AB0CD1EF2GH3IJ4KL5MN6OP7QR8ST9UVWXYZ"
        ''' <summary>
        ''' Name of the registry value that holds the licence key.
        ''' </summary>
        Private Const _pid As String = "PID001"
        Private Shared _productKey As Integer = 10
        Public Shared ReadOnly Property Username() As String
            Get
                Return _username
            End Get
        End Property
        Public Shared ReadOnly Property Organisation() As String
            Get
                Return _organisation
            End Get
        End Property
        Public Shared ReadOnly Property RegistryPath() As String
            Get
                Return _registryPath
            End Get
        End Property
#End Region

    End Class
End Namespace
