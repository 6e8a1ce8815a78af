' Collects EjALL.dat files from an SD card drive into a target folder and later reads them back in
' time order. The ohneBox class is used in a fixed order: the write-only properties set source
' drive, file name, target and export paths, then DeleteZielPfad, CreateZielPfad and Exec run, and
' retFehler hands back the shared Fehler object. Each of these steps returns at once when errID is
' above zero, so the first recorded error stays and the later steps are skipped. Exec copies each
' inserted card's file under a numbered name built from the target pattern. The shared SortEjAll
' reads those numbered files and returns them sorted by their date-and-time text.
Imports PelneLin
Imports System.IO

Public Class ReadEjALL_Pfad


    '==============================================================================================
    ' Klasse wird aufgerufen, wenn SammelDatei <EjALL.dat> nur SDCard gibt, 
    ' aber kein Structur eventuell angelegter Ordner! Alle Files im SD-Card-rootPfad werden öffnen 
    ' und nach Modell_Id gefiltert ... -> ModellPfad ...
    ' das Modell ist somit NICHT bekannt;
    '
    ' Falls Pfade schon bestehen, wenn <EjALL.dat> im SD-Card-rootPfad <EjALL> als Unterpfad aufgerufen wird, hier schon
    ' extra PRogramm = Object <ReadEjAllBox.vb>
    '
    ' Die Programme werden aufgrund der <Timer>-Class aufgerufen.
    '==================================================================================================================
    Public Class mitBox

        ''' <summary>
        ''' File name appended directly to the drive string, e.g. "E:\" &amp; "EjALL.dat" gives
        ''' "E:\EjALL.dat", so the drive value must end with a separator.
        ''' </summary>
        Private myVonDatei As String = "EjALL.dat"   ' kann vorbelegt werden als default-Wert
        Private myVonPfad As String = ""   ' kann vorbelegt werden als default-Wert
        Private myVonSDLw As String = ""
        Private myModellID As String = ""
        Private myZielPfad As String = ""
        Private myExportPfad As String = ""
        Private myBackupPfad As String = ""
        ''' <summary>
        ''' Uses the outer ReadEjALL_Pfad types, not the ohneBox nested ones of the same name.
        ''' </summary>
        Private myEjALL_List As New List(Of ReadEjALL_Pfad.EjALL_Satz1)
        Private myAnzFiles As Integer = 0
        Private myErr As New ReadEjALL_Pfad.Fehler

        Public Sub New()
            ' errTxt starts as a one-element array so that later steps can overwrite errTxt(0)
            ' without resizing it.
            myErr.errID = 0 : myErr.errTxt = {"?"}
        End Sub

        Public WriteOnly Property vonSDLW() As String
            Set(ByVal value As String)
                myVonSDLw = value
            End Set
        End Property
        Public WriteOnly Property vonPfad() As String
            Set(ByVal value As String)
                myVonPfad = value
            End Set
        End Property
        Public WriteOnly Property vonDatei() As String
            Set(ByVal value As String)
                myVonDatei = value
            End Set
        End Property
        Public WriteOnly Property ModellId() As String
            Set(ByVal value As String)
                myModellID = value
            End Set
        End Property
        ' myZielPfad <MODELL\EJDATEN> wird immer erst vorbereitet, bevor das Programm hier aufgerufen wird
        Public WriteOnly Property ZielPfad() As String
            Set(ByVal value As String)
                myZielPfad = value
            End Set
        End Property

        Public WriteOnly Property ZielExportPfad() As String
            Set(ByVal value As String)
                myExportPfad = value
            End Set
        End Property


        ''' <summary>
        ''' CreateDirectory makes any missing parent folders and does nothing if the folder already
        ''' exists. Only the target path is checked afterwards; errID 3 means it still is not there,
        ''' errID 4 means an exception.
        ''' </summary>
        Public Sub CreateZielPfad()
            If myErr.errID > 0 Then Exit Sub
            cMBox.Info(21, {myZielPfad})
            Try

                Directory.CreateDirectory(myZielPfad)
                Directory.CreateDirectory(myExportPfad)
                If Not Directory.Exists(myZielPfad) Then
                    myErr.errID = 3 : myErr.errTxt(0) = "Fehler beim Anlegen des Datenpfads!"
                    Exit Sub
                End If
                Exit Sub
            Catch ex As Exception
                cMBox.intErr(0, "ReadEjALLoBox.CreateZielPfad()", ex)
                myErr.errID = 4 : myErr.errTxt(0) = "Fehler beim Anlegen des Datenpfads!"
                Exit Sub
            End Try
        End Sub

        Public Sub Exec__()

        End Sub

    End Class
    '==================================================================================================================

    Public Class ohneBox

        Private myVonDatei As String = "EjALL.dat"   ' kann vorbelegt werden als default-Wert
        Private myVonPfad As String = ""             ' kann vorbelegt werden als default-Wert
        Private myVonSDLw As String = ""
        Private myModellID As String = ""
        ''' <summary>
        ''' The "{}" placeholder is replaced by the running file number, e.g. id 3 gives
        ''' "EjALL_3_.dat", and by "*" when SortEjAll searches for the copies.
        ''' </summary>
        Private myZielDateiMuster As String = "EjALL_{}_.dat"
        Private myZielPfad As String = ""
        Private myExportPfad As String = ""
        ''' <summary>
        ''' Holds one record per card file already copied in this run; EjAll_Doppelt checks new
        ''' cards against it.
        ''' </summary>
        Private myEjALL_List As New List(Of ReadEjALL_Pfad.ohneBox.EjALL_Satz1)
        ''' <summary>
        ''' Only read back through AnzFiles; nothing shown here changes it from zero.
        ''' </summary>
        Private myAnzFiles As Integer = 0
        Private myErr As New ReadEjALL_Pfad.ohneBox.Fehler

        Public Sub New()
            myErr.errID = 0 : myErr.errTxt = {"?"}
        End Sub

        Public WriteOnly Property vonSDLW() As String
            Set(ByVal value As String)
                myVonSDLw = value
            End Set
        End Property
        Public WriteOnly Property vonPfad() As String
            Set(ByVal value As String)
                myVonPfad = value
            End Set
        End Property
        Public WriteOnly Property vonDatei() As String
            Set(ByVal value As String)
                myVonDatei = value
            End Set
        End Property

        Public WriteOnly Property ModellId() As String
            Set(ByVal value As String)
                myModellID = value
            End Set
        End Property
        ' myZielPfad <MODELL\EJDATEN> wird immer erst vorbereitet, bevor das Programm hier aufgerufen wird
        Public WriteOnly Property ZielPfad() As String
            Set(ByVal value As String)
                myZielPfad = value
            End Set
        End Property

        Public WriteOnly Property ZielExportPfad() As String
            Set(ByVal value As String)
                myExportPfad = value
            End Set
        End Property

        Public WriteOnly Property ZielMuster() As String
            Set(ByVal value As String)
                ' A pattern without "{}" would give every copy the same name, so it is refused and
                ' the default pattern is kept and shown to the user.
                If InStr(value, "{}") = 0 Then
                    MsgBox("Das Zielmuster wurde NICHT vorgegeben!" & vbNewLine & " es wird festgelegt ..." & vbNewLine & ">> " & myZielDateiMuster)
                Else
                    myZielDateiMuster = value
                End If
            End Set
        End Property

        Public ReadOnly Property AnzFiles() As Integer
            Get
                Return myAnzFiles
            End Get
        End Property

        ''' <summary>
        ''' Removes the whole target folder and its contents before a new load, but only after the
        ''' user confirms. Cancel sets errID 1, which also stops CreateZielPfad and Exec. A missing
        ''' folder is not an error.
        ''' </summary>
        Public Sub DeleteZielPfad()
            If myErr.errID > 0 Then Exit Sub
            If Not Directory.Exists(myZielPfad) Then Exit Sub

            cMBox.Frage(3)
            If cMBox.retCode = Windows.Forms.DialogResult.Cancel Then
                myErr.errID = 1 : myErr.errTxt(0) = "Ohne neuen Datenpfad ist kein Laden möglich!"
                Exit Sub
            End If

            Dim diDelPfad As New DirectoryInfo(myZielPfad)
            Try
                ' Delete(True) is recursive; without it a non-empty folder would throw.
                diDelPfad.Delete(True)
            Catch ex As Exception
                myErr.errID = 2 : myErr.errTxt(0) = "Fehler beim Löschen des Datenpfads!"
                Exit Sub
            End Try
            cMBox.Info(20, {myZielPfad})
            ' Second check catches a folder that is still reported after Delete returned without
            ' an exception; both cases give errID 2.
            If diDelPfad.Exists Then
                myErr.errID = 2 : myErr.errTxt(0) = "Fehler beim Löschen des Datenpfads!"
                Exit Sub
            End If
        End Sub


        ''' <summary>
        ''' Same steps as mitBox.CreateZielPfad: the export folder is created too, but only the
        ''' target folder decides errID 3. Runs after DeleteZielPfad, so the target starts empty.
        ''' </summary>
        Public Sub CreateZielPfad()
            If myErr.errID > 0 Then Exit Sub
            cMBox.Info(21, {myZielPfad})
            Try
                Directory.CreateDirectory(myZielPfad)
                Directory.CreateDirectory(myExportPfad)
                If Not Directory.Exists(myZielPfad) Then
                    myErr.errID = 3 : myErr.errTxt(0) = "Fehler beim Anlegen des Datenpfads!"
                    Exit Sub
                End If
                Exit Sub
            Catch ex As Exception
                cMBox.intErr(0, "ReadEjALL_Pfad.CreateZielPfad()", ex)
                myErr.errID = 4 : myErr.errTxt(0) = "Fehler beim Anlegen des Datenpfads!"
                Exit Sub
            End Try
        End Sub

        ''' <summary>
        ''' Prompts the user to insert one card after another and copies each accepted file with the
        ''' next number, up to 100 files. i counts only successful copies, so a missing file, a
        ''' duplicate or a failed copy prompts again without advancing the number.
        ''' </summary>
        Public Sub Exec()


            If myErr.errID > 0 Then Exit Sub
            Dim i As Integer = 0
            Do While i < 100
                ' Message 22 asks for the first card, message 23 for each further card; the drive
                ' shown comes from cProg.SDCard_LW, not from vonSDLW.
                cMBox.Info(If(i = 0, 22, 23), {cProg.SDCard_LW})
                If cMBox.retCode = Windows.Forms.DialogResult.Cancel Then
                    ' Cancel before any file was copied is an error (errID 6); Cancel after at
                    ' least one copy ends the loop normally and keeps the copied files.
                    If i = 0 Then
                        myErr.errID = 6 : myErr.errTxt(0) = "Einlesen wurde abgebrochen!"
                    End If
                    Exit Sub
                End If
                If Not isFileAtSDCard() Then Continue Do

                Dim ejl As New ReadEjALL_Pfad.ohneBox.EjALL_Satz1
                ' Each check shows its own message on failure, so the loop only needs to ask
                ' again.
                If Not EjALL_LeseSatz1(ejl) Then Continue Do
                If Not EjAll_Doppelt(ejl) Then Continue Do
                ' The id is i + 1, so numbers start at 1; e.g. the third accepted card becomes
                ' "EjALL_3_.dat" with the default pattern.
                If Not EjAll_Copy(i + 1) Then Continue Do

                ' The record is added only after the copy succeeded, so later duplicate checks
                ' compare against copied files only.
                myEjALL_List.Add(ejl)
                i += 1

            Loop   ' nächstes File <EjALL.dat> im SDCard muss eingelegt werdne


        End Sub

        Public Function retFehler() As ReadEjALL_Pfad.ohneBox.Fehler
            Return myErr
        End Function


        ''' <summary>
        ''' Two separate checks give the user distinct messages: drive not ready (Fehler 2) or file
        ''' absent (Fehler 3, with the full path). An exception in either check is reported through
        ''' intErr and also returns False.
        ''' </summary>
        Private Function isFileAtSDCard() As Boolean
            Dim vonSDFile As String = myVonSDLw & myVonDatei
            Dim diLW As DriveInfo
            Dim tryCnt As Integer

            '-----------------------------------------------
            '-- Überprüfen, ob vonSDLW und vonDatei existieren
            Try
                diLW = New DriveInfo(myVonSDLw)
                tryCnt = 1
                If Not diLW.IsReady Then
                    cMBox.Fehler(2)
                    Return False
                End If
            Catch ex As Exception
                cMBox.intErr(1, "...isFileAtSDCard(); Absturz beim Überprüfen.", ex)
                Return False
            End Try
            Try
                If Not File.Exists(vonSDFile) Then
                    cMBox.Fehler(3, {vonSDFile})
                    Return False
                End If
            Catch ex As Exception
                cMBox.intErr(2, "...isFileAtSDCard(); Absturz beim Suchen der EJ-Datei.", ex)
                Return False
            End Try
            Return True
        End Function


        ''' <summary>
        ''' The record is a class instance, so the values set here reach the caller's object. Date
        ''' and time come from the file's creation time in the current culture's short formats,
        ''' which form the key used by EjAll_Doppelt.
        ''' </summary>
        Private Function EjALL_LeseSatz1(ByVal satz As ReadEjALL_Pfad.ohneBox.EjALL_Satz1) As Boolean
            Dim vonSDFile As String = myVonSDLw & myVonDatei
            Try
                Dim fi As New FileInfo(vonSDFile)
                satz.Datum = fi.CreationTime.ToShortDateString
                satz.Zeit = fi.CreationTime.ToShortTimeString
                satz.FullDateiName = vonSDFile

            Catch ex As Exception
                cMBox.intErr(1, "...EjALL_LeseSatz1()", ex)
                Return False
            End Try

            Return True

        End Function

        ''' <summary>
        ''' Returns False when a file with the same short date and time text was already taken, e.g.
        ''' two cards whose files were created in the same minute; Fehler 22 then shows that date
        ''' and time. An empty list always passes.
        ''' </summary>
        Private Function EjAll_Doppelt(ByVal satz As ReadEjALL_Pfad.ohneBox.EjALL_Satz1) As Boolean
            Dim sz As String = satz.Datum & satz.Zeit
            Try


                If myEjALL_List.Count = 0 Then Return True
                For Each b As ReadEjALL_Pfad.ohneBox.EjALL_Satz1 In myEjALL_List
                    If b.Datum & b.Zeit = sz Then
                        cMBox.Fehler(22, {b.Datum, b.Zeit})
                        Return False
                    End If
                Next
            Catch ex As Exception
                cMBox.intErr(1, "...EjAll_Doppelt()", ex)
                Return False
            End Try

            Return True

        End Function

        ' wird nur gebraucht, falls Backup-File vorhanden, um es zu überspielen ...
        Public Sub direktCopy(ByVal vonDatei As String, ByVal id As Integer)
            If Not EjAll_Copy(vonDatei, id) Then
                myErr.errID = 50 : myErr.errTxt(0) = "Fehler beim Kopieren"
            End If
        End Sub


        Private Function EjAll_Copy(ByVal id As Integer) As Boolean
            Dim vonSDFile As String = myVonSDLw & myVonDatei
            Return EjAll_Copy(vonSDFile, id)
        End Function

        Private Function EjAll_Copy(ByVal ejfile As String, ByVal id As Integer) As Boolean
            ' Target name is the target path followed by the pattern with its number, so the
            ' target path must end with a separator. An existing file of that name is overwritten.
            Dim zielFile As String = myZielPfad & Replace(myZielDateiMuster, "{}", id.ToString())
            Try
                File.Copy(ejfile, zielFile, True)
                ' Copy success is confirmed by the target file being present; Fehler 6 names both
                ' source and target.
                If Not File.Exists(zielFile) Then
                    cMBox.Fehler(6, {ejfile, zielFile})
                    Return False
                End If
            Catch ex As Exception
                cMBox.intErr(1, "...EjAll_Copy()", ex)
                Return False
            End Try
            Return True

        End Function


        ''' <summary>
        ''' Shows every collected record as date, tab, time on its own line in one message box.
        ''' </summary>
        Private Sub ListeListe()
            Dim txtX As String = ""
            Dim lNo As Integer = 0
            Try
                For Each ejl As ReadEjALL_Pfad.ohneBox.EjALL_Satz1 In myEjALL_List
                    txtX = txtX & ejl.Datum & vbTab & ejl.Zeit & vbNewLine
                Next
            Catch ex As Exception
                txtX = txtX & "<leer>"
            End Try
            MsgBox("Liste aller Datum & zeit" & vbNewLine & txtX)

        End Sub


        ''' <summary>
        ''' Error state shared by the ohneBox steps; errID 0 means no error so far.
        ''' </summary>
        Public Class Fehler
            Friend Property errID As Integer = 0
            Friend Property errTxt As Array
        End Class

        ''' <summary>
        ''' One record per copied card file; only Datum, Zeit and FullDateiName are filled by the
        ''' shown code.
        ''' </summary>
        Private Class EjALL_Satz1
            Public Property Datum As String
            Public Property Zeit As String
            Public Property BoxID As String
            Public Property EcrID As String
            Public Property DateTime As String
            Public Property FullDateiName As String
            Public Property FileSize As Long
        End Class


        'liest alle Files im Zielpfad, aus Modell-Konfiguration, sortiert nach zeitstempel im Shortformat, takt 3min
        ' d.h. es sollten alle export-Files ohne Lücke gelesen werden
        Public Shared Function SortEjAll(ByVal Muster As String, ByVal DatenPfad As String, ByRef EJFiles As cEjALL.InhaltSatz1()) As Boolean

            ' Builds the list first so that files that cannot be read can be skipped before the
            ' array is sized.
            Dim EjLISTE As New List(Of cEjALL.InhaltSatz1)
            Dim diPfad As New DirectoryInfo(DatenPfad)
            Dim fiList As FileInfo()


            Try
                ' "{}" becomes the wildcard, e.g. "EjALL_{}_.dat" becomes "EjALL_*_.dat", matching
                ' every numbered copy in DatenPfad.
                Muster = Replace(Muster, "{}", "*")
                fiList = diPfad.GetFiles(Muster)
                Dim temp As String = ""
                For Each fi As FileInfo In fiList
                    Dim ez As New cEjALL.InhaltSatz1
                    Dim ejAll As New cEjALL.StartSatz
                    ejAll.EjALLDatei = fi.FullName
                    ejAll.BoxTyp = cEjALL.BoxTyp.ohneBox
                    ejAll.Modell_ID = cProg.Modell.ID
                    ' Each file is read with cEjALL.StartSatz as an ohneBox file for the current
                    ' model. On a read error Fehler 21 is shown; OK skips that file, any other
                    ' answer ends the whole sort with False.
                    ejAll.Auslesen()
                    If ejAll.retErrID > 0 Then
                        cMBox.Fehler(21, {fi.FullName, ejAll.retErrID, ejAll.retErrText})
                        If cMBox.retCode <> Windows.Forms.DialogResult.OK Then
                            Return False
                        Else
                            Continue For
                        End If
                    End If
                    ez.Datum = ejAll.Datum
                    ez.Zeit = ejAll.Zeit
                    ' Size stored in units of 1024 bytes, e.g. 5120 bytes gives 5.
                    ez.FileSize = fi.Length / 1024
                    ez.FullDateiName = fi.FullName
                    ' Sort key is plain text: Datum followed directly by Zeit.
                    ez.DateTime = ez.Datum & ez.Zeit
                    ez.BoxID = "?"
                    ez.EcrID = ejAll.EcrID.ToString       ' d.h. nur bei cUSB_ejALL_10  größer 0 möglich
                    ' Null characters and tabs are replaced so the ID stays readable in the
                    ' tab-separated list text.
                    ez.EcrID = Replace(ez.EcrID, vbNullChar, "?")
                    ez.EcrID = Replace(ez.EcrID, vbTab, "T")
                    EjLISTE.Add(ez)
                Next
                ListListe(EjLISTE)


                ' With no matching files this is -1; ReDim and the array of keys then have zero
                ' elements and the loop does not run, so the result is an empty array and True.
                Dim dtUbergabe As Integer = EjLISTE.Count - 1
                Dim i As Integer = 0
                ReDim EJFiles(dtUbergabe)
                Dim dt(dtUbergabe) As String
                For i = 0 To dtUbergabe
                    dt(i) = EjLISTE(i).DateTime
                    EJFiles(i) = EjLISTE(i)
                Next
                ' Sorts the keys and reorders EJFiles in step, so each record stays paired with
                ' its key. Keys are compared as strings, so the order follows the text of date
                ' then time.
                System.Array.Sort(dt, EJFiles)
                ' In test mode the sorted order is shown with index, key and file name for
                ' checking.
                If prog.TestModus Then
                    temp = ""
                    For i = 0 To dtUbergabe
                        temp = temp & vbNewLine & i.ToString & vbTab & dt(i) & vbTab & EJFiles(i).FullDateiName
                    Next
                    MsgBox("Array.Sort(dt, EJFiles)" & temp)
                End If

            Catch ex As Exception
                cMBox.intErr(1, "...SortEjAll()", ex)
                Return False
            End Try
            Return True
        End Function


        ''' <summary>
        ''' Builds a three-line text block per record: file name, then date, time and key, then box
        ''' and ECR IDs.
        ''' </summary>
        Public Shared Sub ListListe(ByRef liste As List(Of cEjALL.InhaltSatz1))
            Dim txtX As String = ""
            Dim lNo As Integer = 0
            Try
                For Each ez As cEjALL.InhaltSatz1 In liste
                    With ez
                        txtX = txtX & .FullDateiName & vbNewLine
                        txtX = txtX & vbTab & .Datum & ", " & .Zeit & vbTab & .DateTime & vbNewLine
                        txtX = txtX & vbTab & .BoxID & ", " & .EcrID & vbNewLine & vbNewLine
                    End With
                Next
            Catch ex As Exception
                txtX = txtX & "<leer>" & vbNewLine & vbNewLine
            End Try
        End Sub
        ''' <summary>
        ''' Same text as ListListe, but for an array such as the one returned by SortEjAll.
        ''' </summary>
        Public Shared Sub ListArray(ByRef liste As cEjALL.InhaltSatz1())
            Dim txtX As String = ""
            Dim lNo As Integer = 0
            Try
                For Each ez As cEjALL.InhaltSatz1 In liste
                    With ez
                        txtX = txtX & .FullDateiName & vbNewLine
                        txtX = txtX & vbTab & .Datum & ", " & .Zeit & vbTab & .DateTime & vbNewLine
                        txtX = txtX & vbTab & .BoxID & ", " & .EcrID & vbNewLine & vbNewLine
                    End With
                Next
            Catch ex As Exception
                txtX = txtX & "<leer>" & vbNewLine & vbNewLine
            End Try
        End Sub


    End Class


    ''' <summary>
    ''' Error state used by mitBox; same layout as ohneBox.Fehler.
    ''' </summary>
    Public Class Fehler
        Friend Property errID As Integer = 0
        Friend Property errTxt As Array
    End Class

    ''' <summary>
    ''' Record type for mitBox's list; same fields as the ohneBox record.
    ''' </summary>
    Private Class EjALL_Satz1
        Public Property Datum As String
        Public Property Zeit As String
        Public Property BoxID As String
        Public Property EcrID As String
        Public Property DateTime As String
        Public Property FullDateiName As String
        Public Property FileSize As Long
    End Class

End Class
