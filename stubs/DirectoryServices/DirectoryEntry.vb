' Stand-in for System.DirectoryServices (the Active Directory sign-in), which Mono cannot bind.
' It is not a directory client: DirectoryEntry.NativeObject checks the user ID and password against
' Directory.txt beside the program (domain, user ID, password on each line).

''' <summary>
''' An entry at an LDAP path ("LDAP://server/DC=domain1,DC=domain2"), opened with a user's ID and
''' password.
''' </summary>
Public Class DirectoryEntry
    Inherits ComponentModel.Component
    Private ReadOnly _path As String
    Private ReadOnly _username As String
    Private ReadOnly _password As String

    Public Sub New(path As String, username As String, password As String)
        _path = path
        _username = username
        _password = password
    End Sub

    ''' <summary>
    ''' Signs in: throws, as a failed bind does, unless the directory holds this user of this
    ''' domain with this password.
    ''' </summary>
    Public ReadOnly Property NativeObject As Object
        Get
            Dim domain As String = String.Join(".", _path.Substring(_path.LastIndexOf("/"c) + 1).Split(","c).
                                                   Select(Function(part) part.Trim().Substring(part.Trim().IndexOf("="c) + 1)))
            Dim file As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(DirectoryEntry).Assembly.Location), "Directory.txt")
            For Each line As String In IO.File.ReadAllLines(file)
                Dim fields() As String = line.Split(ControlChars.Tab)
                If fields.Length = 3 AndAlso fields(0).Equals(domain, StringComparison.OrdinalIgnoreCase) AndAlso
                   fields(1).Equals(_username, StringComparison.OrdinalIgnoreCase) AndAlso fields(2) = _password Then
                    Return Me
                End If
            Next
            Throw New Runtime.InteropServices.COMException("The user name or password is incorrect.", &H8007052E)
        End Get
    End Property

    ''' <summary>
    ''' The stand-in keeps no attributes: every property's Value is Nothing.
    ''' </summary>
    Public ReadOnly Property Properties As New PropertyCollection
End Class

Public Class PropertyCollection
    Default Public ReadOnly Property Item(name As String) As PropertyValueCollection
        Get
            Return New PropertyValueCollection
        End Get
    End Property
End Class

Public Class PropertyValueCollection
    Public Property Value As Object
End Class

''' <summary>
''' Searches under root with an LDAP filter. The stand-in directory holds no groups: nothing is found.
''' </summary>
Public Class DirectorySearcher
    Public Sub New(root As DirectoryEntry, filter As String)
    End Sub

    Public Function FindOne() As SearchResult
        Return Nothing
    End Function
End Class

Public Class SearchResult
    Public Function GetDirectoryEntry() As DirectoryEntry
        Return Nothing
    End Function
End Class
