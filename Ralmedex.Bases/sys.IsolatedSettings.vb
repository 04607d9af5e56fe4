Imports System
Imports System.IO
Imports System.IO.IsolatedStorage
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Collections


''' <summary>
''' Keeps a table of named settings in one file of the per-user, roaming isolated store, serialized
''' with BinaryFormatter. The constructor that takes a file name loads that file, or starts an empty
''' table. SaveSetting, GetSetting and RemoveSetting work on the table in memory, and only Save
''' writes it back. String values, and string elements of ArrayList values, are encrypted with
''' Encryption64 on the way in and decrypted on the way out. The parameterless constructor loads
''' nothing, so the table stays Nothing until the other constructor is used.
''' </summary>
Public Class IsolatedSettings

    Dim _settings As Hashtable
    Dim _fileName As String
    ''' <summary>
    ''' This is the key string for every Encryption64 call; only its first eight characters are
    ''' used.
    ''' </summary>
    Dim _basedir As String = "CHANGEME"

    Public Sub New(ByVal file As String)
        _fileName = file
        Load()
    End Sub

    Public Sub New()

    End Sub


    ReadOnly Property FileName() As String
        Get
            Return _fileName
        End Get
    End Property

    Public Function LoadCurrentFiles() As Hashtable
        Dim store As IsolatedStorageFile = GetStore()
        ' Copies every file in the store into a table keyed by file name, holding its raw bytes.
        ' An upper bound of Length - 1 gives an array of exactly Length bytes.
        Dim files As String() = store.GetFileNames("*")
        Dim returns As New Hashtable
        For Each s As String In files
            Dim isfs As IsolatedStorageFileStream = New IsolatedStorageFileStream(s, FileMode.Open, store)
            Dim b(CInt(isfs.Length) - 1) As Byte
            isfs.Read(b, 0, CInt(isfs.Length))
            isfs.Close()
            returns.Add(s, b)
        Next
        Return returns
    End Function

    Public Sub SaveTemplateFiles(ByVal ht As Hashtable)
        Dim store As IsolatedStorageFile = GetStore()
        For Each s As String In ht.Keys
            ' Each value must be a Byte array, or this conversion throws.
            Dim b() As Byte = ht(s)
            Dim isfs As Stream = Nothing

            Try
                isfs = New IsolatedStorageFileStream(s, FileMode.Create, store)
                isfs.Write(b, 0, b.Length)
            Catch ex As Exception
                Throw New Exception("User settings could not be saved to isolated storage", ex)
            Finally
                If isfs IsNot Nothing Then isfs.Close()
            End Try
        Next
    End Sub


    Public Sub Save()
        Dim store As IsolatedStorageFile = GetStore()
        ' FileMode.Create truncates the old file, so the whole table is rewritten on each save.
        Dim isfs As Stream = New IsolatedStorageFileStream(_fileName, FileMode.Create, store)
        Dim bf As BinaryFormatter = New BinaryFormatter()
        Try
            bf.Serialize(isfs, _settings)
        Catch ex As Exception
            Throw New Exception("User settings could not be saved to isolated storage", ex)
        Finally
            isfs.Close()
        End Try
    End Sub


    Public Sub DeleteAllSettings()
        Dim store As IsolatedStorageFile = GetStore()
        Dim files As String() = store.GetFileNames("*.*")
        For Each s As String In files
            store.DeleteFile(s)
        Next
    End Sub

    Private Sub Load()
        Dim store As IsolatedStorageFile = GetStore()
        ' Asking for the exact name works as an existence test: one match means the file is there.
        Dim files As String() = store.GetFileNames(_fileName)
        If files.Length = 1 Then
            Dim isfs As Stream = New IsolatedStorageFileStream(_fileName, FileMode.Open, store)
            Dim bf As BinaryFormatter = New BinaryFormatter()
            Try
                _settings = CType(bf.Deserialize(isfs), Hashtable)
            Catch ex As Exception
                ' An unreadable file is treated as corrupt. The table starts empty, and the stream
                ' is closed first because an open file cannot be deleted.
                _settings = New Hashtable

                isfs.Close()
                store.DeleteFile(_fileName)
            Finally
                isfs.Close()
            End Try
        Else
            _settings = New Hashtable
        End If
    End Sub

    Private Function GetStore() As IsolatedStorageFile
        Return IsolatedStorageFile.GetStore(IsolatedStorageScope.User Or IsolatedStorageScope.Domain Or _
         IsolatedStorageScope.Assembly Or IsolatedStorageScope.Roaming, Nothing, Nothing)
    End Function

    Public Sub SaveSetting(ByVal key As String, ByVal value As Object)
        ' Only the String type of this literal matters. It and the empty ArrayList below supply
        ' the types that values are compared with.
        Dim sStringType As String = "222"
        Dim arrays As New ArrayList

        ' Types are compared exactly, so value must not be Nothing. Values of any other type,
        ' including ArrayList subclasses, are stored unchanged.
        If value.GetType Is sStringType.GetType Then
            Dim my64 As New Encryption64
            value = my64.Encrypt(CStr(value), _basedir)
        ElseIf value.GetType Is arrays.GetType Then
            arrays = value
            Dim tempList As New ArrayList

            Dim my64 As New Encryption64
            Dim o As Object
            ' A new list is built, so the caller's list keeps its plain strings; non-string
            ' elements are copied as they are.
            For Each o In arrays
                If o.GetType Is sStringType.GetType Then
                    o = my64.Encrypt(CStr(o), _basedir)
                End If
                tempList.Add(o)
            Next
            value = tempList

        End If
        If _settings.ContainsKey(key) Then
            _settings(key) = value
        Else
            _settings.Add(key, value)
        End If
    End Sub
    Public Sub RemoveSetting(ByVal key As String)
        If _settings.Contains(key) Then
            _settings.Remove(key)
        End If
    End Sub
    Public Sub ClearSettings()
        If Not _settings Is Nothing Then
            _settings.Clear()
        End If
    End Sub


    Public Function GetSetting(ByVal key As String) As Object

        Return GetSetting(key, Nothing)

    End Function

    Public Function GetSettings() As Hashtable
        ' Returns the live table, so string values appear in their encrypted Base64 form.
        Return _settings
    End Function

    Public Function GetSetting(ByVal key As String, ByVal defaultValue As Object) As Object

        If _settings.ContainsKey(key) Then
            Dim sStringType As String = "222"
            Dim arrays As New ArrayList

            Dim returnValue As Object
            returnValue = _settings(key)

            ' Mirrors SaveSetting. A string that was stored without encryption comes back as
            ' Decrypt's error message.
            If returnValue.GetType Is sStringType.GetType Then
                Dim my64 As New Encryption64
                returnValue = my64.Decrypt(CStr(returnValue), _basedir)
            ElseIf returnValue.GetType Is arrays.GetType Then
                arrays = returnValue
                Dim tempList As New ArrayList

                Dim my64 As New Encryption64
                Dim o As Object
                For Each o In arrays
                    If o.GetType Is sStringType.GetType Then
                        o = my64.Decrypt(CStr(o), _basedir)
                    End If
                    tempList.Add(o)
                Next
                returnValue = tempList

            End If
            Return returnValue
        Else
            Return defaultValue
        End If
    End Function

End Class
