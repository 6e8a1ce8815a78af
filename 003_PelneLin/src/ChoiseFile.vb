''' <summary>
''' Shows a Windows file dialog to pick a file to open (Suche) or a file to save to (Save). Titel,
''' DefaultExt, Filter and InitPfad are shared by both dialogs and read each time one is shown, so
''' set them before the call. Both methods take the proposed file name in xFile, replace it with the
''' chosen path or with an empty string on cancel, and return True only on OK. Only Save records its
''' path, which ZielPfad reduces to its folder.
''' </summary>
Public Class ChoiseFile
    Private file As String = ""
    Private zielFile As String = ""
    Private ShowOK As DialogResult
    Private xFdlg As New OpenFileDialog
    Private xFdlgSave As New SaveFileDialog
    Private FileStream As System.IO.Stream = Nothing
    Private Bytes(0) As Byte
    Private BytesMax As Long = 0
    Private sTitel As String = "Suche/Speichere Datei ..."
    Private sDefaultExt As String = ""
    Private sFilter As String = "Alle Dateien (*.*)|*.*"
    Private sInitPfad As String = Application.StartupPath

    Public Property Titel() As String
        Get
            Return sTitel
        End Get
        Set(ByVal Value As String)
            sTitel = Value
        End Set
    End Property

    Public Property DefaultExt() As String
        Get
            Return sDefaultExt
        End Get
        Set(ByVal Value As String)
            sDefaultExt = Value
        End Set
    End Property

    Public Property Filter() As String
        Get
            Return sFilter
        End Get
        Set(ByVal Value As String)
            sFilter = Value
        End Set
    End Property

    Public Property InitPfad() As String
        Get
            Return sInitPfad
        End Get
        Set(ByVal Value As String)
            sInitPfad = Value
        End Set
    End Property

    Public ReadOnly Property ZielPfad() As String
        Get
            ' zielFile stays empty until a Save call ends with OK, and FileInfo rejects an empty
            ' path, so read ZielPfad only after a successful Save; Suche never changes it.
            Dim fi As New System.IO.FileInfo(zielFile)
            Return fi.DirectoryName
        End Get
    End Property

    Public Function Suche(ByRef xFile As String) As Boolean
        With xFdlg
            .Title = sTitel
            .DefaultExt = sDefaultExt
            .FileName = xFile
            .Filter = sFilter
            .InitialDirectory = sInitPfad
            .AddExtension = True
            ' Cleared before the dialog opens so that a cancelled dialog hands the caller an empty
            ' string.
            xFile = ""
            ShowOK = .ShowDialog
            If (ShowOK = Windows.Forms.DialogResult.OK) Then
                xFile = .FileName
            End If
        End With
        Return (ShowOK = Windows.Forms.DialogResult.OK)
    End Function

    Public Function [Save](ByRef xFile As String) As Boolean
        With xFdlgSave
            .Title = sTitel
            .DefaultExt = sDefaultExt
            .FileName = xFile
            .Filter = sFilter
            .InitialDirectory = sInitPfad
            xFile = ""
            ShowOK = .ShowDialog
            If (ShowOK = Windows.Forms.DialogResult.OK) Then
                xFile = .FileName
                zielFile = .FileName
            End If
        End With
        Return (ShowOK = Windows.Forms.DialogResult.OK)
    End Function

End Class
