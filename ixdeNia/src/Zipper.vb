' Builds a zip archive on disk through a COM-visible class that wraps SharpZipLib's
' ZipOutputStream. Create opens the archive and keeps it in a shared field. AddFile and AddFolder
' append entries to that open stream, and Close completes and releases it, so calls must run in
' the order Create, adds, Close. ZipFolder and Zipfile run that whole sequence for one folder or
' one file.
Imports System.IO
Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.BZip2
Imports ICSharpCode.SharpZipLib.Checksum
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.GZip
Imports ICSharpCode.SharpZipLib.Tar
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Zip.Compression
Imports ICSharpCode.SharpZipLib.Zip.Compression.Streams

<ComClass(Zipper.ClassId, Zipper.InterfaceId, Zipper.EventsId)> _
Public Class Zipper
#Region "COM GUIDs"
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "b1755794-33ae-4f24-9d3d-aa13b96f80b2"
    Public Const InterfaceId As String = "6b7dc059-64d2-434c-aba2-ce8e0fc2d4ad"
    Public Const EventsId As String = "b32b3091-b80b-4af2-b247-2e1cb76158fb"

#End Region

    ''' <summary>
    ''' The archive stream shared by every add method; it is Nothing until Create runs, so adding or
    ''' closing before Create fails.
    ''' </summary>
    Private oZip As ZipOutputStream
    Private Crc As New ICSharpCode.SharpZipLib.Checksum.Crc32

    Private mstLastError As String
    ''' <summary>
    ''' Remembered so AddFolder can skip the archive itself when the archive is written inside the
    ''' folder being zipped.
    ''' </summary>
    Private mstZipFileName As String

    Public Function Create(ByVal stFileName As String) As Integer

        oZip = New ZipOutputStream(File.Create(stFileName))
        mstZipFileName = stFileName
        ' Level 9 is the strongest deflate setting, trading speed for smaller output.
        oZip.SetLevel(9)

        Create = 0

    End Function
    Public ReadOnly Property LastError() As String
        Get
            LastError = mstLastError
        End Get
    End Property

    ''' <summary>
    ''' Output version
    ''' </summary>
    ''' <remarks>
    ''' 20100115 - original
    ''' </remarks>
    Public ReadOnly Property Version() As Double
        Get
            Version = 0.001
        End Get
    End Property

    ''' <summary>
    ''' Output version history
    ''' </summary>
    Public ReadOnly Property VersionHistory() As String
        Get
            VersionHistory = ""
        End Get
    End Property
    Public Function AddFile(ByVal stFileName As String, Optional ByVal stSubFolder As String = "") As Integer

        Dim fs As FileStream = File.OpenRead(stFileName)

        Dim fiZip As New FileInfo(stFileName)

        ' The whole source file is held in one buffer sized to its length, so memory use grows
        ' with file size; an empty file gives an empty array.
        Dim buffer(fs.Length - 1) As Byte
        Dim stRelationshipPath As String

        fs.Read(buffer, 0, buffer.Length)

        ' relationshipstring
        If stSubFolder > "" Then
            stRelationshipPath = stSubFolder & "\" & fiZip.Name
        Else
            stRelationshipPath = fiZip.Name
        End If

        ' The entry name is the file name under the sub folder, when one is given.
        Dim entry As New ZipEntry(stRelationshipPath)

        entry.DateTime = DateTime.Now
        entry.Size = fs.Length

        fs.Close()

        oZip.PutNextEntry(entry)
        oZip.Write(buffer, 0, buffer.Length)


        AddFile = 0
    End Function
    Public Function AddFolder(ByVal stFolder As String, Optional ByVal stFileType As String = "", Optional ByVal stSubFolder As String = "") As Integer
        Dim diZip As New DirectoryInfo(stFolder)
        Dim fiZip As FileInfo

        Dim bAdd As Boolean
        ' Only files directly in the folder are added; subfolders are not walked.
        For Each fiZip In diZip.GetFiles
            bAdd = False
            If stFileType > "" Then
                ' Extension includes the leading dot, so the filter must too, e.g. ".txt".
                If fiZip.Extension = stFileType Then
                    bAdd = True
                End If
            Else
                bAdd = True
            End If

            ' This is a plain string comparison, so the archive is skipped only when the name
            ' given to Create was a full path in the same form.
            If fiZip.FullName = mstZipFileName Then
                bAdd = False
            End If

            If bAdd Then
                AddFile(fiZip.FullName, stSubFolder)
            End If

        Next


        AddFolder = 0
    End Function
    Public Function ZipFolder(ByVal stZipFileName As String, ByVal stFolder As String) As Integer

        Create(stZipFileName)
        Try
            AddFolder(stFolder, "", "")
        Finally
            Close()
        End Try

    End Function
    Public Function Zipfile(ByVal stZipFileName As String, ByVal stFile As String) As Integer

        Create(stZipFileName)
        Try
            AddFile(stFile)
        Finally
            Close()
        End Try

    End Function
    Public Function Close() As Integer

        ' Finish writes the closing archive records that make the zip readable; Close then closes
        ' the underlying file.
        oZip.Finish()
        oZip.Close()

        Close = 0
    End Function

End Class
