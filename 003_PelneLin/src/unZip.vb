''' <summary>
''' Extracts a zip archive through modZIP40. Callers set ZipDatei, Zielpfad and TextBoxHandle, plus
''' optionally Passwort, OverWrite and inclPfad, and then call exec. The constructor initializes
''' modZIP40 and sets its language before any exec can run, and ClearData resets every setting. exec
''' returns only True or False, so the reason is read afterwards from retErrorID and the extraction
''' result from retUnZipCount.
''' </summary>
Public Class unZip
    Private sZipFile_, sDestPath_ As String
    Private sPassword_ As String
    Private nOverwriteState_, nResult_, unZipCount_ As Integer
    Private nSubFolder_ As Integer
    Private tb_Handle_ As Integer
    Private errID_ As Integer

    Public Sub New()
        Dim r As String
        sDestPath_ = ""
        unZipCount_ = 0
        '------------------------------------------------------
        ' Achtung: siehe AxInterop.sevZip40
        '------------------------------------------------------
        r = "YOUR-LICENSE-KEY"
        modZIP40.sevZIP_Init(r)
        modZIP40.sevZIP_SetLanguage(1)
        ClearData()
    End Sub

    Private Sub ClearData()
        sZipFile_ = ""
        sDestPath_ = ""
        sPassword_ = ""
        nOverwriteState_ = 0
        nResult_ = 0
        nSubFolder_ = 0
        tb_Handle_ = 0
        errID_ = 0 ' OK
    End Sub

    Public Property Zielpfad() As String
        Get
            Return sDestPath_
        End Get
        Set(ByVal Value As String)
            sDestPath_ = Value
        End Set
    End Property

    Public Property ZipDatei() As String
        Get
            Return sZipFile_
        End Get
        Set(ByVal Value As String)
            sZipFile_ = Value
        End Set
    End Property

    Public Property Passwort() As String
        Get
            Return sPassword_
        End Get
        Set(ByVal Value As String)
            sPassword_ = Value
        End Set
    End Property

    Public Property OverWrite() As Integer
        Get
            Return nOverwriteState_
        End Get
        Set(ByVal Value As Integer)
            ' 0 = no
            ' 1 = yes
            ' 2 = no to all
            ' 3 = yes to all
            nOverwriteState_ = Value
        End Set
    End Property

    Public Property inclPfad() As Integer
        Get
            Return nSubFolder_
        End Get
        Set(ByVal Value As Integer)
            ' 0 = no subdir
            ' 1 = subdir
            nSubFolder_ = Value
        End Set
    End Property

    Public Property TextBoxHandle() As Integer
        Get
            Return tb_Handle_
        End Get
        Set(ByVal Value As Integer)
            tb_Handle_ = Value
        End Set
    End Property

    ''' <summary>
    ''' The checks run in this order: archive path, destination, text box handle, then archive
    ''' validity. The first failure sets errID_ (5, 6, 7, then 2 for not a zip or 1 for a failed
    ''' check) and returns False, since Return Nothing and Exit Function both yield the Boolean
    ''' default.
    ''' </summary>
    Public Function exec(ByRef err As Integer) As Boolean
        If sZipFile_ = "" Then
            errID_ = 5
            Return Nothing
        End If
        If sDestPath_ = "" Then
            errID_ = 6
            Return Nothing
        End If
        If tb_Handle_ = 0 Then
            errID_ = 7
            Return Nothing
        End If
        If modZIP40.sevZip_IsZipFile(sZipFile_) Then
            If modZIP40.sevZIP_CheckZipFile(sZipFile_, "") <> 0 Then
                MsgBox("Achtung!" & vbNewLine & "Das ZipFile ist beschädigt oder enthält keine Dateien!", Microsoft.VisualBasic.MsgBoxStyle.Critical)
                errID_ = 1
                Exit Function
            Else
                ' The entry count is kept to judge afterwards whether every entry was extracted.
                unZipCount_ = modZIP40.sevZIP_ZipFileCount(sZipFile_)
            End If
        Else
            MsgBox("Die Datei ist KEIN Zip-Archiv!" & vbNewLine & sZipFile_)
            errID_ = 2
            Exit Function
        End If
        nResult_ = modZIP40.sevZIP_UnzipEx(sZipFile_, sDestPath_, "*.*", nSubFolder_, sPassword_, nOverwriteState_, tb_Handle_)
        ' A partial result still returns True. With 10 entries and 7 extracted, errID_ becomes 3
        ' and exec returns True, and only a result of 0 returns False.
        If nResult_ <> unZipCount_ Then errID_ = 3 ' Entpacken nicht erfolgreich oder nur teilweise
        Return Not (nResult_ = 0)
    End Function

    ''' <summary>
    ''' errID_ is reset only by ClearData in the constructor, so a later successful exec still
    ''' reports the code from an earlier failure.
    ''' </summary>
    Public Function retErrorID() As Integer
        Return errID_
    End Function

    ''' <summary>
    ''' Returns the value sevZIP_UnzipEx gave, not the archive's entry count; it stays 0 if exec
    ''' stopped before extracting.
    ''' </summary>
    Public Function retUnZipCount() As Integer
        Return nResult_
    End Function

End Class
