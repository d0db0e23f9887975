Imports Microsoft.Win32

Public Class torrenixRegistry

    Private Const RegistryLocation As String = "Software\"
    'member variable to hold the value
    Private msVal As String
    Private m_subKeyName As String
    Private m_valueName As String
    Private m_currentUser As Boolean

    Public Sub New(ByVal subKeyName As String, ByVal valueName As String)
        'initialize the key and value name
        m_subKeyName = RegistryLocation & subKeyName
        m_valueName = valueName
        m_currentUser = False
        Dim LastSessionValue As Object = GetStateInfo(m_subKeyName, m_valueName, m_currentUser)

        If Not IsNothing(LastSessionValue) Then
            msVal = CType(LastSessionValue, String)
        Else
            msVal = ""
        End If
    End Sub

    Public Sub New(ByVal subKeyName As String, ByVal valueName As String, _
        ByVal currentUser As Boolean)

        'initialize the key and value name
        m_subKeyName = RegistryLocation & subKeyName
        m_valueName = valueName
        m_currentUser = currentUser 'key should be stored in HKEY_CURRENT_USER

        Dim LastSessionValue As Object = GetStateInfo(m_subKeyName, m_valueName, m_currentUser)

        If Not IsNothing(LastSessionValue) Then
            msVal = CType(LastSessionValue, String)
        Else
            msVal = ""
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other constructors, this one does not prepend "Software\", so subKeyName is taken
    ''' relative to the hive root. It loads no value and leaves the value name unset, so it is meant
    ''' for Values only.
    ''' </summary>
    Public Sub New(ByVal subKeyName As String)
        m_subKeyName = subKeyName
        m_currentUser = False
    End Sub

    Public Shared Function Exists(ByVal subKeyName As String, ByVal valueName As String) As Boolean
        Dim exist As Boolean = False
        Try
            ' A missing key makes OpenSubKey return Nothing, and the exception is swallowed, so
            ' Exists returns False. Only LocalMachine is checked, whatever hive the value was
            ' saved in.
            If Not IsNothing(Registry.LocalMachine.OpenSubKey(RegistryLocation & subKeyName).GetValue(valueName)) Then
                exist = True
            End If
        Catch
        End Try
        Return exist
    End Function

    Public Shared Function DeleteValue(ByVal subKeyName As String, ByVal valueName As String) As Boolean
        Dim success As Boolean = False

        Try
            Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(RegistryLocation & subKeyName, True)
                key.DeleteValue(valueName)
            End Using
            success = True
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Return success
    End Function

    Public Shared Function DeleteSubKey(ByVal parentSubKeyName As String, ByVal subKeyName As String) As Boolean
        Dim success As Boolean = False

        Try
            ' DeleteSubKey throws if the subkey has children, so this returns False for any
            ' non-empty subkey.
            Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(RegistryLocation & parentSubKeyName, True)
                key.DeleteSubKey(subKeyName)
            End Using
            success = True
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Return success
    End Function

    Public Shared Function GetValue(ByVal subKeyName As String, ByVal valueName As String, ByVal currentUser As Boolean) As Object
        Return GetStateInfo(RegistryLocation & subKeyName, valueName, currentUser)
    End Function

    Public Property Value() As String
        Get
            Return msVal
        End Get
        Set(ByVal value As String)

            If Not IsNothing(value) Then
                msVal = value
            Else
                msVal = ""
            End If

            ' Every assignment writes straight to the registry. Write failures are not caught and
            ' reach the caller.
            SaveStateInfo()
        End Set
    End Property

    Public ReadOnly Property Values() As String()
        Get
            Try
                Dim regKey As RegistryKey

                ' Need to load the current users if we're currently logged in
                ' as someone other than the "owner" of the entry, or going to
                ' write to the key. Other wise we'd be writing the key to CURRENT
                ' _USER unintentionally.
                If m_currentUser Then
                    regKey = Registry.CurrentUser
                Else
                    regKey = Registry.LocalMachine
                End If

                regKey = regKey.OpenSubKey(m_subKeyName)

                Using regKey

                Dim valueNames() As String = regKey.GetValueNames()

                If Not IsNothing(valueNames) AndAlso Not valueNames.Length = 0 Then

                    Dim results(valueNames.Length - 1) As String

                    For i As Integer = 0 To valueNames.Length - 1
                        ' Results follow the order of GetValueNames, and the names themselves are
                        ' not returned. A value that cannot convert to String sends the whole
                        ' property to the catch, which returns Nothing.
                        results(i) = CType(regKey.GetValue(valueNames(i)), String)
                    Next

                    Return results
                Else
                    ' A key with no values returns Nothing, the same as a missing key, rather than
                    ' an empty array.
                    Return Nothing
                End If
                End Using

            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Private Sub SaveStateInfo()
        'Saves state information to the registry
        Dim regKey As RegistryKey
        'Need to load the current users if we're currently logged in
        'as someone other than the "owner" of index.dat, or going to
        'write to the key. Other wise we'd be writing the key to CURRENT
        '_USER unintentionally.
        If m_currentUser Then
            ' CreateSubKey creates any missing part of the path before the write.
            regKey = Registry.CurrentUser.CreateSubKey(m_subKeyName)
        Else
            regKey = Registry.LocalMachine.CreateSubKey(m_subKeyName)
        End If
        Using regKey
            regKey.SetValue(m_valueName, msVal)
        End Using

    End Sub

    Private Shared Function GetStateInfo(ByVal subKeyName As String, ByVal valueName As String, ByVal currentUser As Boolean) As Object
        'Retrieves state information from the registry
        Dim regKey As RegistryKey

        Try
            'Need to load the current users if we're currently logged in
            'as someone other than the "owner" of index.dat, or going to
            'write to the key. Other wise we'd be writing the key to CURRENT
            '_USER unintentionally.
            If currentUser = True Then
                regKey = Registry.CurrentUser
            Else
                regKey = Registry.LocalMachine
            End If

            regKey = regKey.OpenSubKey(subKeyName)

            Using regKey
                Return regKey.GetValue(valueName)
            End Using
        Catch
            ' Any failure returns "", including a missing key, because OpenSubKey then returns
            ' Nothing and GetValue throws. A missing value in an existing key returns Nothing
            ' instead, so callers of GetValue may see either.
            Return ""
        End Try
    End Function
End Class
