' Stand-in for the Scripting runtime's FileSystemObject (COM, not to be had here): the members
' that the programs call, working on the real files of this machine.
Imports System.IO

Namespace Scripting

    <Flags>
    Public Enum FileAttribute
        Normal = 0
        [ReadOnly] = 1
        Hidden = 2
        System = 4
        Archive = 32
    End Enum

    Public Class FileSystemObject
        Public Function FileExists(ByVal FileSpec As String) As Boolean
            Return IO.File.Exists(FileSpec)
        End Function

        Public Function GetFile(ByVal FilePath As String) As File
            If Not IO.File.Exists(FilePath) Then Throw New FileNotFoundException("File not found", FilePath)
            Return New File(FilePath)
        End Function

        Public Function GetExtensionName(ByVal Path As String) As String
            Return IO.Path.GetExtension(Path).TrimStart("."c)
        End Function

        Public Sub DeleteFile(ByVal FileSpec As String, Optional ByVal Force As Boolean = False)
            ' FileSpec is taken as one path; the Scripting runtime also accepts wildcards in its
            ' last component.
            Call New File(FileSpec).Delete(Force)
        End Sub
    End Class

    Public Class FileSystemObjectClass
        Inherits FileSystemObject
    End Class

    Public Class File
        Private ReadOnly m_Path As String

        Friend Sub New(ByVal FilePath As String)
            m_Path = FilePath
        End Sub

        Public Property Attributes As FileAttribute
            Get
                ' Only the read-only, hidden, system and archive bits come back; the Scripting
                ' runtime also reports bits such as directory and compressed.
                Return CType(IO.File.GetAttributes(m_Path) And (FileAttributes.ReadOnly Or FileAttributes.Hidden Or FileAttributes.System Or FileAttributes.Archive), FileAttribute)
            End Get
            Set(ByVal Value As FileAttribute)
                Dim a As FileAttributes = CType(Value, FileAttributes)
                IO.File.SetAttributes(m_Path, If(a = 0, FileAttributes.Normal, a))
            End Set
        End Property

        Public ReadOnly Property Size As Long
            Get
                Return New FileInfo(m_Path).Length
            End Get
        End Property

        ' Without Force a read-only file is refused, as the Scripting runtime does.
        Public Sub Delete(Optional ByVal Force As Boolean = False)
            If Not IO.File.Exists(m_Path) Then Throw New FileNotFoundException("File not found", m_Path)
            If (IO.File.GetAttributes(m_Path) And FileAttributes.ReadOnly) <> 0 Then
                If Not Force Then Throw New UnauthorizedAccessException("Permission denied: " & m_Path)
                IO.File.SetAttributes(m_Path, FileAttributes.Normal)
            End If
            IO.File.Delete(m_Path)
        End Sub
    End Class
End Namespace
