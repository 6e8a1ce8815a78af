' Archives the current EjALL file under the next free numbered name, and reads the identifying
' header of such a file. makeBackup__ asks retLetzteID__ for the highest existing backup number,
' builds the next name with retBackupName__ and moves the source file there, reporting each stop
' through cMBox. The nested reader class is used in steps: construct it with the file and model,
' call Auslesen, then read the properties, which hold meaningful values only after Auslesen
' returned True. isFehler__ turns an error code fetched from fromEjALL into a message whose number
' depends on the register type.
Imports PelneLin
Imports PelneLin.fromEjALL

Public Class cLadeEJ__

    Public Shared Sub Ladedaten_ECR__()


    End Sub


    ''' <summary>
    ''' Returns True only when the file now exists under the new backup name; every failure shows a
    ''' message or logs an internal error and returns False.
    ''' </summary>
    Public Shared Function makeBackup__() As Boolean

        Dim retOK As Boolean = False
        Dim backPfad As String = cDaten.Pfad.BackupPfad
        Dim fi As IO.FileInfo
        Dim eName = "EjAll.*"
        ' The number comes from the existing backups matching EjAll.* in the backup folder; 999 is
        ' also what comes back when that lookup throws.
        Dim letzteID As Integer = retLetzteID__(backPfad, eName)
        Dim backFile As String = ""
        Dim srcFile As String = cDaten.aktEjALLFile

        ' Three-digit extensions allow at most 999 backups, so a folder already at 999, or one
        ' that could not be read, stops here before any file is touched.
        If letzteID >= 999 Then
            cMBox.Fehler(7)
            Return retOK
        End If

        letzteID += 1
        backFile = retBackupName__(backPfad, letzteID, eName)

        ' An existing file is never overwritten; if the computed name is taken, the backup is
        ' refused.
        If IO.File.Exists(backFile) Then
            cMBox.Fehler(8, backFile)
            Return retOK
        End If

        Try
            IO.File.Move(srcFile, backFile)
        Catch ex As Exception
            isError.internal(1, "cLadeEJ.makeBackup()", ex)
            Return False
        End Try

        If Not IO.File.Exists(backFile) Then
            cMBox.Fehler(9, backFile)
            Return retOK
        End If

        Try
            If IO.File.Exists(srcFile) Then IO.File.Delete(srcFile)
        Catch ex As Exception
            isError.internal(2, "cLadeEJ.makeBackup()", ex)
        End Try

        fi = New IO.FileInfo(backFile)
        cMBox.Info(4, fi.Name)
        retOK = True
        Return retOK

    End Function

    ''' <summary>
    ''' Builds the full backup path by putting the number, padded to three digits, in place of the
    ''' asterisk; e.g. nr 7 gives "00007", Right keeps "007", and EjAll.* becomes EjAll.007. The
    ''' folder is prepended as is, so it has to end with a separator.
    ''' </summary>
    Private Shared Function retBackupName__(ByVal pfad As String, ByVal nr As Integer, ByVal Filter As String) As String
        Dim f As String = ""
        Dim s As String = ""
        s = Right("00000" & nr.ToString, 3)
        f = Replace(Filter, "*", s)
        f = pfad & f
        Return f
    End Function

    Private Shared Function retLetzteID__(ByVal pfad As String, ByVal Filter As String) As Integer

        Dim id As Integer = 0
        Dim dateien() As String
        Dim cDateien As Integer = 0
        Dim fi As IO.FileInfo

        Try
            dateien = IO.Directory.GetFiles(pfad, Filter)
            ' The numbers have three digits, so the sorted names end with the highest.
            Array.Sort(dateien)
            cDateien = dateien.Count
            If cDateien = 0 Then
                id = 0
            Else
                fi = New IO.FileInfo(dateien(cDateien - 1))
                ' Mid from position 2 drops the leading dot, so an extension .012 yields 12.
                id = CInt(Mid(fi.Extension, 2))
            End If
        Catch ex As Exception
            ' Returning 999 makes makeBackup__ refuse rather than guess a number.
            id = 999
            MsgBox(ex.Message)
        End Try

        Return id

    End Function

    ''' <summary>
    ''' Returns False when fromEjALL reports code 0, otherwise shows the error and returns True.
    ''' Codes 13 to 15 keep the reported text, code 20 wraps it as a wrong BoxID, and message 84 is
    ''' used for ECR files, 85 otherwise.
    ''' </summary>
    Private Shared Function isFehler__(ByVal isEcr As Boolean) As Boolean

        Dim iFehler As Integer = 0
        Dim sFehler As String = ""
        Dim retFehler As Boolean = False
        Dim Kasse As Integer = If(isEcr, 84, 85)

        fromEjALL.retFehler(iFehler, sFehler)

        If iFehler = 0 Then Return False

        Select Case iFehler
            Case 13, 14, 15

            Case 20
                sFehler = "Falsche BoxID ( " & sFehler & ")"

        End Select

        MBox.Fehler(Kasse, iFehler.ToString, sFehler)
        retFehler = True

        Return retFehler

    End Function

    ''' <summary>
    ''' Checks and reads the first record of an EjALL file: two marker bytes, date, time and,
    ''' depending on the model, the box and register IDs.
    ''' </summary>
    Class read_BoxID_EcrID__

        Private myEJallFile As String = ""
        Private myBoxID As String = ""
        Private myEcrID As String = ""
        Private myErrID As Integer = 0
        Private myErrTxt As String = ""
        Private myP1Soll As String = "FF"
        Private myP2Soll As String = "F1"
        ''' <summary>
        ''' Length of the first record; the file must hold at least this plus 10 bytes, which is
        ''' also how many bytes are read.
        ''' </summary>
        Private myBytesSatz1 As Integer = 50
        Private myP1 As String = ""
        Private myP2 As String = ""
        Private myDatum As String = ""
        Private myTime As String = ""
        Private myModell As Modelltyp = Modelltyp.sonstige

        Public Sub New(ByVal datei As String, ByVal isModell As Modelltyp)

            myEJallFile = datei
            myModell = isModell

            ' ER_9xx files have a 33-byte first record, so they need 43 bytes instead of 60.
            If myModell = Modelltyp.ER_9xx Then
                myBytesSatz1 = 33
            End If

        End Sub

        ''' <summary>
        ''' Sets myErrID to 1, 2 or 3 for a missing name, a missing file or a file shorter than the
        ''' first record plus 10 bytes, and to 20 on an unexpected exception; otherwise leaves it at
        ''' 0.
        ''' </summary>
        Private Sub testIt()

            Dim size As Long
            Dim fi As System.IO.FileInfo

            Try
                If myEJallFile = "" Then
                    myErrID = 1
                    myErrTxt = "Kein Dateiname übergeben !"
                    Exit Sub
                End If

                If IO.File.Exists(myEJallFile) = False Then
                    myErrID = 2
                    myErrTxt = "EjALL-File nicht gefunden !" & vbNewLine & myEJallFile
                    Exit Sub
                End If

                fi = New System.IO.FileInfo(myEJallFile)
                size = fi.Length

                If size < myBytesSatz1 + 10 Then
                    myErrID = 3
                    myErrTxt = "EjALL-File ist zu kurz !" & vbNewLine &
                        "( Anzahl Bytes : " & size.ToString & " )"
                    Exit Sub
                End If

            Catch ex As Exception
                myErrID = 20
                myErrTxt = "Interner Fehler"
                isError.internal(20, "dll.fromEjALL.New()", ex)
            End Try

        End Sub

        Public Function Auslesen() As Boolean

            testIt()
            ' myErrID is never reset, so after one failure every later call on the same instance
            ' returns False at once.
            If myErrID > 0 Then Return False

            Try
                Dim binByte() As Byte = binFile.readBytes(myEJallFile, myBytesSatz1 + 10)

                If IsNothing(binByte) OrElse binByte.Length = 0 Then
                    myErrID = 4
                    myErrTxt = "Fehler beim Auslesen der Ejall-Datei"
                    ' Exit Try skips the remaining parsing; the return value still reports the
                    ' failure through myErrID.
                    Exit Try
                End If

                myP1 = Konv.Int_HEX(binByte(0))
                myP2 = Konv.Int_HEX(binByte(1))

                If myP1 <> myP1Soll Or myP2 <> myP2Soll Then
                    myErrID = 5
                    myErrTxt = "Die Werte für P1 bzw. P2 des EjALL-Files ist falsch!" & vbNewLine &
                        "( P1,P2 : " & myP1 & "," & myP2 & " )"
                    Exit Try
                End If

                ' The last byte of the first record must be 0, e.g. index 49 for the default
                ' 50-byte record; otherwise the record length assumed for the model does not fit
                ' the file.
                If binByte(myBytesSatz1 - 1) <> 0 Then
                    myErrID = 6
                    myErrTxt = "Der erste Datensatz im EjALL-File hat die falsche Länge !" & vbNewLine &
                        "( ?? :  )"
                    Exit Try
                End If

                ' Offsets are zero-based byte positions: the date starts at byte 2 and runs 8
                ' bytes, the time starts at byte 11 and runs 4 bytes.
                myDatum = binFile.Bytes_Str(binByte, 2, 8)
                myTime = binFile.Bytes_Str(binByte, 11, 4)

                ' Only the default model carries a BoxID (bytes 16 to 30, EcrID bytes 33 to 48);
                ' ER_9xx has only an EcrID at bytes 17 to 32, and its BoxID stays empty.
                If myModell = Modelltyp.sonstige Then
                    myBoxID = binFile.Bytes_Str(binByte, 16, 15)
                    myEcrID = binFile.Bytes_Str(binByte, 33, 16)
                End If

                If myModell = Modelltyp.ER_9xx Then
                    myEcrID = binFile.Bytes_Str(binByte, 17, 16)
                End If

                myDatum = Konv.unsortDatum(myDatum)
                ' Inserts a colon after the hour, so 1435 becomes 14:35.
                myTime = Mid(myTime, 1, 2) & ":" & Mid(myTime, 3)

            Catch ex As Exception
                myErrID = 21
                myErrTxt = "Interner Fehler"
                isError.internal(21, "cLadeEJ.Auslesen()", ex)
            End Try

            Return (myErrID = 0)

        End Function

        ReadOnly Property BoxID() As String
            Get
                Return myBoxID
            End Get
        End Property

        ReadOnly Property EcrID() As String
            Get
                Return myEcrID
            End Get
        End Property

        ReadOnly Property Datum() As String
            Get
                Return myDatum
            End Get
        End Property

        ReadOnly Property Zeit() As String
            Get
                Return myTime
            End Get
        End Property

        ReadOnly Property retErrID() As Integer
            Get
                Return myErrID
            End Get
        End Property

        ReadOnly Property retErrText() As String
            Get
                Return myErrTxt
            End Get
        End Property

        Public Shared Sub makeBackup()

            MsgBox("cLadeEj.makeBackup()")

        End Sub

    End Class

End Class
