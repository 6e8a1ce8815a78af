' Stand-in for the module of the sevZip40 unzip component (commercial, not to be had here): the
' calls that PelneLin's unZip makes, handing on to System.IO.Compression. Passwords and the text
' box handle are accepted and not used.
Imports System.IO
Imports System.IO.Compression

Public Module modZIP40
    ''' <summary>Accepted and ignored: no key is checked here.</summary>
    Public Sub sevZIP_Init(ByVal key As String)
    End Sub
    Public Sub sevZIP_SetLanguage(ByVal language As Integer)
    End Sub

    ''' <summary>True when the file exists and starts with a zip signature.</summary>
    Public Function sevZip_IsZipFile(ByVal datei As String) As Boolean
        If Not File.Exists(datei) Then Return False
        Dim b(3) As Byte
        Using f As FileStream = File.OpenRead(datei)
            If f.Read(b, 0, 4) < 4 Then Return False
        End Using
        Return b(0) = &H50 AndAlso b(1) = &H4B AndAlso (b(2) = 3 OrElse b(2) = 5)
    End Function

    ''' <summary>0 when the archive opens and holds files, else 1.</summary>
    Public Function sevZIP_CheckZipFile(ByVal datei As String, ByVal password As String) As Integer
        Try
            Return If(sevZIP_ZipFileCount(datei) > 0, 0, 1)
        Catch ex As Exception
            Return 1
        End Try
    End Function

    ''' <summary>The number of files in the archive, folders not counted.</summary>
    Public Function sevZIP_ZipFileCount(ByVal datei As String) As Integer
        Using z As ZipArchive = ZipFile.OpenRead(datei)
            Return z.Entries.Where(Function(e) e.Name <> "").Count
        End Using
    End Function

    ''' <summary>
    ''' Unpacks the files whose names match the mask into the target folder, with their folders
    ''' when subFolder is 1. overwrite 1 or 3 replaces existing files, 0 or 2 keeps them. Returns
    ''' how many files were unpacked.
    ''' </summary>
    Public Function sevZIP_UnzipEx(ByVal datei As String, ByVal ziel As String, ByVal mask As String, ByVal subFolder As Integer, ByVal password As String, ByVal overwrite As Integer, ByVal handle As Integer) As Integer
        Dim anzahl As Integer = 0
        Dim ersetzen As Boolean = overwrite = 1 OrElse overwrite = 3
        Using z As ZipArchive = ZipFile.OpenRead(datei)
            For Each e As ZipArchiveEntry In z.Entries
                If e.Name = "" Then Continue For
                If mask <> "*.*" AndAlso Not e.Name Like mask Then Continue For
                Dim pfad As String = Path.Combine(ziel, If(subFolder = 1, e.FullName.Replace("/"c, Path.DirectorySeparatorChar), e.Name))
                If File.Exists(pfad) AndAlso Not ersetzen Then Continue For
                Directory.CreateDirectory(Path.GetDirectoryName(pfad))
                e.ExtractToFile(pfad, True)
                anzahl += 1
            Next
        End Using
        Return anzahl
    End Function
End Module
