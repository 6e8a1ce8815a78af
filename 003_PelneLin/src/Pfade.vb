''' <summary>
''' Shared paths of the program, the current model template and the current register. All members
''' are Shared, so there is one state for the whole program and each set/test call changes it for
''' every caller.
''' </summary>
Public Class Pfade

    '---- Pfade und Dateien des Programmes ----
    Public Structure progPfad
        ''' <summary>
        ''' These start relative. setProg puts Root in front of them, and the file names are
        ''' appended directly, so every folder value must end in a backslash.
        ''' </summary>
        Public Shared Vorlage As String = "Vorlagen\"
        Public Shared Kassen As String = "Kassen\"
        Public Shared Logbuch As String = "Logbuch\"
        Public Shared Hilfe As String = "Hilfe\"
        Public Shared Programm As String = ""
    End Structure


    ''' <summary>
    ''' Bare file names until setProg puts a folder in front. mBox, Vorlage, FarbeXml and aktivXml
    ''' go under Vorlage, the log files under Logbuch, and KonvToFin under the program folder.
    ''' </summary>
    Public Structure progFile

        Public Shared mBox As String = "mbox.xml"
        Public Shared Vorlage As String = "vorlage.xml"
        Public Shared progLogbuch As String = "Progamm.log"
        Public Shared errLogbuch As String = "intErr.log"

        Public Shared FarbeXml As String = "Farbe.xml"
        Public Shared KonvToFin As String = "KonvToFin.exe"
        Public Shared aktivXml As String = "aktiv.ini"

    End Structure

    '---- aktuelles Modell ----
    Friend Const aktModell_ComExe As String = "com.exe"
    ''' <summary>
    ''' Appended after the model name in the model folder. Model "X1" gives Vorlagen\X1\X1key.xml.
    ''' </summary>
    Friend Const aktModell_KeyXml As String = "key.xml"
    Friend Const aktModell_pgmZIP As String = "pgm.zip"
    Friend Const aktModell_strucXml As String = "struc.xml"
    Friend Const aktModell_BmpImg As String = "Bmp2Img.exe"
    Friend Const aktModell_progXml As String = "prog.xml"

    Public Structure aktModell
        Public Shared Name As String = ""
        Public Shared Pfad As String = ""
        Public Shared comExe As String = ""
        Public Shared keyXml As String = ""
        Public Shared pgmZIP As String = ""
        Public Shared strucXml As String = ""
        Public Shared BmpImgExe As String = ""
        Public Shared progXml As String = ""
    End Structure

    '--- aktuelle Kasse/Datenpfad ----

    Friend Const aktKasse_pfadEjALL As String = "EjALL\"
    ''' <summary>
    ''' Appended directly to aktKasse.pfadRoot, so they end in a backslash and pfadRoot must too.
    ''' </summary>
    Friend Const aktKasse_pfadPGM As String = "Pgm\"
    Friend Const aktKasse_pfadReport As String = "Report\"
    Friend Const aktKasse_pfadArchiv As String = "Archiv\"
    Friend Const aktKasse_pfadTemp As String = "Temp\"
    Friend Const aktKasse_pfadBackup As String = "Backup\"
    Friend Const aktKasse_progXml As String = "prog.xml"
    Friend Const aktKasse_aktivXml As String = "aktiv.ini"

    ''' <summary>
    ''' Filled by setKasse. fileEjALL_PC and fileEjALL_ECR hold bare names until
    ''' setKasseEjALL_Files makes them full paths.
    ''' </summary>
    Public Structure aktKasse
        Public Shared Name As String = ""
        Public Shared pfadRoot As String = ""
        Public Shared pfadEjALL As String = ""
        Public Shared pfadPgm As String = ""
        Public Shared pfadReport As String = ""
        Public Shared pfadArchiv As String = ""
        Public Shared pfadTemp As String = ""
        Public Shared pfadBackup As String = ""
        Public Shared fileEjALL_PC As String = "pc.ej"
        Public Shared fileEjALL_ECR As String = "ecr.ej"
        Public Shared file_progXml As String = "prog.Xml"
        Public Shared file_aktivXml As String = ""
    End Structure

    Private Shared Root As String = "F:\_Projekte\exePfad\"
    ''' <summary>
    ''' Result of the last testKasse, read by retErrCode. testProg and testModell use local codes of
    ''' the same names, so they never change these two.
    ''' </summary>
    Private Shared err1 As Integer = 0
    Private Shared err2 As Integer = 0
    Private Shared eTxt As String = ""


    '-********************************************************************************************************


    ''' <summary>
    ''' setzt die Haupdaten der aktuellen Kasse/Daten über den Kassennamen
    ''' </summary>
    ''' <param name="n">Name</param>
    ''' <history>
    ''' 29.01.2011 Neu
    ''' </history>
    Public Shared Sub setKasse(ByVal n As String)
        ' An empty path makes setKasse derive the root from the name.
        Pfade.setKasse(n, "")
    End Sub

    ''' <summary>
    ''' setzt die Haupdaten der aktuellen Kasse/Daten über den Kassennamen
    ''' </summary>
    ''' <param name="n">Name</param>
    ''' <history>
    ''' 29.01.2011 Neu
    ''' </history>
    Public Shared Sub setKasse(ByVal n As String, ByVal Pfad As String)

        ' Without a path the root is the Kassen folder plus the name. Name "3" gives
        ' ...\Kassen\3\. progPfad.Kassen is absolute only after setProg.
        If Pfad.Length = 0 Then
            ' Name is set only on this branch. With a given path it keeps its earlier value, and
            ' if it is still empty, testKasse fails with Fehlercode1 1.
            aktKasse.Name = n
            aktKasse.pfadRoot = progPfad.Kassen & n & "\"
        Else
            ' setze Pfad aus Benutzereingabe/Parameterübergabe
            aktKasse.pfadRoot = Tools.RightBS(Pfad)
        End If

        ' Root C:\App\Kassen\3\ gives C:\App\Kassen\3\EjALL\ and so on for each subfolder.
        aktKasse.pfadEjALL = aktKasse.pfadRoot & aktKasse_pfadEjALL
        aktKasse.pfadPgm = aktKasse.pfadRoot & aktKasse_pfadPGM
        aktKasse.pfadReport = aktKasse.pfadRoot & aktKasse_pfadReport
        aktKasse.pfadArchiv = aktKasse.pfadRoot & aktKasse_pfadArchiv
        aktKasse.pfadTemp = aktKasse.pfadRoot & aktKasse_pfadTemp
        aktKasse.pfadBackup = aktKasse.pfadRoot & aktKasse_pfadBackup
        aktKasse.file_progXml = aktKasse.pfadRoot & aktKasse_progXml


    End Sub

    ''' <summary>
    ''' Gibt die Hauptdaten der aktuellen Kasse aus
    ''' </summary>
    ''' <param name="lb">Listbox zum ausgeben der Daten</param>
    ''' <history>
    ''' 29.01.2011 Neu
    ''' </history>
    Public Shared Sub showKasse(ByRef lb As ListBox)
        ' Appends to the list and never clears it.
        With lb.Items

            .Add(" ")
            .Add("aktuelle Kasse: " & aktKasse.Name)
            .Add("root:" & vbTab & aktKasse.pfadRoot)

            .Add("EjALL:" & vbTab & aktKasse.pfadEjALL)
            .Add("PGM:  " & vbTab & aktKasse.pfadPgm)
            .Add("Report:" & vbTab & aktKasse.pfadReport)
            .Add("Archiv:" & vbTab & aktKasse.pfadArchiv)
            .Add("Temp: " & vbTab & aktKasse.pfadTemp)
            .Add("Backup: " & vbTab & aktKasse.pfadBackup)
            .Add("progXml: " & vbTab & aktKasse.file_progXml)

        End With
    End Sub

    ''' <summary>
    ''' Gibt die Hauptdaten der aktuellen Kasse in einem String
    ''' </summary>
    ''' <returns>Pfadangaben</returns>
    ''' <history>
    ''' 16.02.2012 Neu
    ''' </history>
    Public Shared Function showKasseRet() As String

        Dim myTxt As String = ""

        myTxt = myTxt & "aktuelle Kasse: " & aktKasse.Name & vbNewLine
        myTxt = myTxt & "root:" & vbTab & aktKasse.pfadRoot & vbNewLine

        myTxt = myTxt & "EjALL:" & vbTab & aktKasse.pfadEjALL & vbNewLine
        myTxt = myTxt & "PGM:  " & vbTab & aktKasse.pfadPgm & vbNewLine
        myTxt = myTxt & "Report:" & vbTab & aktKasse.pfadReport & vbNewLine
        myTxt = myTxt & "Archiv:" & vbTab & aktKasse.pfadArchiv & vbNewLine
        myTxt = myTxt & "Temp: " & vbTab & aktKasse.pfadTemp & vbNewLine
        myTxt = myTxt & "Backup: " & vbTab & aktKasse.pfadBackup & vbNewLine
        myTxt = myTxt & "progXml: " & vbTab & aktKasse.file_progXml & vbNewLine


        Return myTxt
    End Function

    ''' <summary>
    ''' pruft ob alle Verzeichnisse für das Kassen-Programm erstellt wurden
    ''' - der Fehlertext wird gespeichert (siehe retErrCode)
    ''' </summary>
    ''' <returns>True wenn alles in Ordnung ist</returns>
    ''' <remarks>siehe Overloaded Variante</remarks>
    ''' <history>
    '''  8.11.2012 neu
    ''' </history>
    Public Shared Function testKasse() As Boolean
        ' Stores the text for retErrCode instead of showing a box, unlike testProg().
        Return testKasse(False)
    End Function

    ''' <summary>
    ''' pruft ob alle Verzeichnisse für das Kassen-Programm erstellt wurden
    ''' </summary>
    ''' <returns>True wenn alles in Ordnung ist</returns>
    ''' <remarks>testKasse(True) erzeugt die Fehlerbox, sonst wird der Fehlertext gespeichert</remarks>
    ''' <history>
    '''  8.11.2012 neu
    ''' </history>
    Public Shared Function testKasse(bShow As Boolean) As Boolean
        ' Reset on every call so retErrCode reports only this run.
        Dim runOK As Boolean = True
        err1 = 0
        err2 = 0

        If aktKasse.Name = "" Then
            runOK = False
            err1 += 1
        Else
            ' Missing root adds 2 to Fehlercode1 and jumps to the report. The subfolders are not
            ' checked, so Fehlercode2 stays 0.
            isPfad(aktKasse.pfadRoot, runOK, err1, 2)
            If Not runOK Then GoTo Try1
            ' progXml
            If Not IO.File.Exists(aktKasse.file_progXml) Then
                runOK = False
                err1 += 4
            End If
            ' EjALL
            isPfad(aktKasse.pfadEjALL, runOK, err2, 1)
            isPfad(aktKasse.pfadPgm, runOK, err2, 2)
            isPfad(aktKasse.pfadReport, runOK, err2, 4)
            isPfad(aktKasse.pfadArchiv, runOK, err2, 8)
            ' Temp and Backup are created when absent and count only if they are still missing
            ' afterwards. An exception from CreateDirectory is not caught here and leaves
            ' testKasse.
            makePfad(aktKasse.pfadTemp, runOK, err2, 16)
            makePfad(aktKasse.pfadBackup, runOK, err2, 32)
        End If

Try1:

        If Not runOK Then
            Dim errMsg As String = ""

            errMsg &= vbNewLine
            errMsg &= "Fehler im aktuellen Kassen-Verzeichniss" & vbNewLine
            errMsg &= vbNewLine
            errMsg &= "Fehlercode1:   " & err1.ToString & vbNewLine
            errMsg &= "Fehlercode2:   " & err2.ToString & vbNewLine

            If bShow Then
                MessageBox.Show(errMsg, "Fehlerfenster 3",
                              MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                ' Written only on failure. After a successful test eTxt still holds the text of an
                ' earlier failure.
                eTxt = errMsg
            End If

        End If ' runerr
        Return runOK
    End Function

    ''' <summary>
    ''' setzt die EjALL-Dateien der aktuellen Kasse
    ''' </summary>
    ''' <param name="kasID">Kassen-ID</param>
    Public Shared Sub setKasseEjALL_Files(ByVal kasID As String)
        ' Needs setKasse first. kasID "01" gives ...\EjALL\01pc.ej.
        aktKasse.fileEjALL_PC = aktKasse.pfadEjALL & kasID & "pc.ej"
        aktKasse.fileEjALL_ECR = aktKasse.pfadEjALL & kasID & "ecr.ej"
    End Sub


#Region "isPfad makePfad isDatei"

    ''' <summary>
    ''' The wert values are distinct powers of two, so the summed code shows each failed check. bok
    ''' is only ever set to False, so the checks combine like a logical And.
    ''' </summary>
    Private Shared Sub isPfad(pfad As String, ByRef bok As Boolean, ByRef err As Integer, wert As Integer)

        If Not IO.Directory.Exists(pfad) Then
            bok = False
            err += wert
        End If
    End Sub ' isPfad

    ''' <summary>
    ''' Creates a missing folder. The code counts only when the folder is still missing after the
    ''' create.
    ''' </summary>
    Private Shared Sub makePfad(pfad As String, ByRef bok As Boolean, ByRef err As Integer, wert As Integer)

        If IO.Directory.Exists(pfad) Then
            Exit Sub

        End If
        IO.Directory.CreateDirectory(pfad)
        If Not IO.Directory.Exists(pfad) Then
            bok = False
            err += wert
        End If
    End Sub ' makePfad

    Private Shared Sub isDatei(pfad As String, ByRef bok As Boolean, ByRef err As Integer, wert As Integer)
        If Not IO.File.Exists(pfad) Then
            bok = False
            err += wert
        End If
    End Sub ' isDatei

#End Region


    ' ----------------------- Methoden für Modell ---------------------------

    ''' <summary>
    ''' setzt die Pfade und Dateien des aktuellen Modells
    ''' </summary>
    ''' <param name="m">Modellbezeichnung</param>
    ''' <history>
    ''' 29.01.2011 Neu
    ''' </history>
    Public Shared Sub setModell(ByVal m As String)
        ' Model "ABC" gives Vorlagen\ABC\ and files like Vorlagen\ABC\ABCcom.exe. The path is
        ' absolute only after setProg has run.
        aktModell.Name = m
        aktModell.Pfad = progPfad.Vorlage & m & "\"
        aktModell.comExe = aktModell.Pfad & m & aktModell_ComExe
        aktModell.keyXml = aktModell.Pfad & m & aktModell_KeyXml
        aktModell.pgmZIP = aktModell.Pfad & m & aktModell_pgmZIP
        aktModell.strucXml = aktModell.Pfad & m & aktModell_strucXml
        aktModell.BmpImgExe = aktModell.Pfad & m & aktModell_BmpImg
        aktModell.progXml = aktModell.Pfad & m & "prog.xml"
    End Sub


    ''' <summary>
    ''' Gibt die Hauptdaten des aktuellen Modells aus
    ''' </summary>
    ''' <param name="lb">Listbox zum ausgeben der Daten</param>
    ''' <history>
    ''' 29.01.2011 Neu
    ''' </history>
    Public Shared Sub showModell(ByRef lb As ListBox)
        ' Appends to the list and never clears it.
        With lb.Items

            .Add(" ")
            .Add("aktuelles Modell: " & aktModell.Name)
            .Add(aktModell.Pfad)
            .Add(aktModell.comExe)
            .Add(aktModell.keyXml)
            .Add(aktModell.pgmZIP)
            .Add(aktModell.strucXml)
            .Add(aktModell.BmpImgExe)
            .Add(aktModell.progXml)
            .Add(" ")

        End With
    End Sub

    ''' <summary>
    ''' Gibt die Hauptdaten des aktuellen Modells in einem String
    ''' </summary>
    ''' <returns>Pfadangaben</returns>
    ''' <history>
    ''' 16.02.2012 Neu
    ''' </history>
    Public Shared Function showModellRet() As String

        Dim myTxt As String = ""

        myTxt = myTxt & "aktuelles Modell: " & aktModell.Name & vbNewLine
        myTxt = myTxt & aktModell.Pfad & vbNewLine
        myTxt = myTxt & aktModell.comExe & vbNewLine
        myTxt = myTxt & aktModell.keyXml & vbNewLine
        myTxt = myTxt & aktModell.pgmZIP & vbNewLine
        myTxt = myTxt & aktModell.strucXml & vbNewLine
        myTxt = myTxt & aktModell.BmpImgExe & vbNewLine
        myTxt = myTxt & aktModell.progXml & vbNewLine

        Return myTxt
    End Function


    ''' <summary>
    ''' pruft ob alle Verzeichnisse und Dateien für das Modell vorhanden sind
    ''' - ansonsten wird automatisch die Fehlerbox angeziegt
    ''' </summary>
    ''' <returns>True wenn alles in Ordnung ist</returns>
    ''' <history>
    '''  8.11.2012 neu
    ''' </history>
    Public Shared Function testModell() As Boolean

        ' Local codes. The shared err1, err2 and eTxt stay unchanged, and the box is always shown
        ' on failure.
        Dim runOk As Boolean = True
        Dim err1 As Integer = 0
        Dim err2 As Integer = 0

        If aktModell.Name = "" Then
            runOk = False
            err1 += 1
        Else

            ' A missing model folder adds 2 to Fehlercode1 and skips the file checks.
            If Not IO.Directory.Exists(aktModell.Pfad) Then
                runOk = False
                err1 += 2
            Else
                ' com(.exe)
                If Not IO.File.Exists(aktModell.comExe) Then
                    runOk = False
                    err2 += 1
                End If
                ' key.xml
                If Not IO.File.Exists(aktModell.keyXml) Then
                    runOk = False
                    err2 += 2
                End If
                ' pgm.zip
                If Not IO.File.Exists(aktModell.pgmZIP) Then
                    runOk = False
                    err2 += 4
                End If
                ' struc.xml
                If Not IO.File.Exists(aktModell.strucXml) Then
                    runOk = False
                    err2 += 8
                End If
                ' Bmp2Img
                If Not IO.File.Exists(aktModell.BmpImgExe) Then
                    runOk = False
                    err2 += 16
                End If
                ' progXml
                If Not IO.File.Exists(aktModell.progXml) Then
                    runOk = False
                    err2 += 32
                End If
            End If
        End If

        If Not runOk Then
            Dim errMsg As String = ""
            errMsg = errMsg & "Modellvorlage:" & vbTab & aktModell.Name & vbNewLine
            errMsg = errMsg & vbNewLine
            errMsg = errMsg & "Fehler in dem Modell-Verzeichniss oder Vorlagedateien" & vbNewLine
            errMsg = errMsg & vbNewLine
            errMsg = errMsg & "Fehlercode1:" & err1.ToString & vbNewLine
            errMsg = errMsg & "Fehlercode2:" & err2.ToString & vbNewLine
            errMsg = errMsg & vbNewLine
            errMsg = errMsg & "Bitte wenden Sie sich an den Support." & vbNewLine

            MessageBox.Show(errMsg, "Fehlerfenster 2",
                              MessageBoxButtons.OK, MessageBoxIcon.Error)

        End If ' runerr
        Return runOk
    End Function


    ' ----------------------- Methoden für Programm ---------------------------

    ''' <summary>
    ''' setzt die Programm-Pfade ausgehend vom Startverzeichnis
    ''' </summary>
    ''' <remarks>Überladung erst setzten, dann Testen und Daten verwenden, Fehlerbox oder string)</remarks>
    ''' <history>
    ''' 29.01.2011 Neu
    ''' </history>
    Public Shared Sub setProg()
        ' The folder names are appended directly, so Root needs the trailing backslash added here.
        Dim myPfad As String = Application.StartupPath & "\"
        setProg(myPfad)
    End Sub


    ''' <summary>
    ''' setzt die Programm-Pfade
    ''' </summary>
    ''' <param name="p">System-Pfad</param>
    ''' <remarks>Überladung erst setzten, dann Testen und Daten verwenden, Fehlerbox oder string)</remarks>
    ''' <history>
    ''' 29.01.2011 Neu
    ''' </history>
    Public Shared Sub setProg(ByVal p As String)
        ' An empty p keeps the current Root.
        If p <> "" Then Root = p
        ' Each field gets Root put in front of its current value, so setProg must run only once. A
        ' second call would put Root in front again.
        progPfad.Programm = Root
        progPfad.Kassen = Root & progPfad.Kassen
        progPfad.Logbuch = Root & progPfad.Logbuch
        progPfad.Vorlage = Root & progPfad.Vorlage

        ' The files are built from the folders set above, so the folder lines must come first.
        progFile.mBox = progPfad.Vorlage & progFile.mBox
        progFile.Vorlage = progPfad.Vorlage & progFile.Vorlage
        progFile.progLogbuch = progPfad.Logbuch & progFile.progLogbuch
        progFile.errLogbuch = progPfad.Logbuch & progFile.errLogbuch

        progFile.FarbeXml = progPfad.Vorlage & progFile.FarbeXml
        ' KonvToFin lies in the program folder, not in Vorlage.
        progFile.KonvToFin = progPfad.Programm & progFile.KonvToFin
        progFile.aktivXml = progPfad.Vorlage & progFile.aktivXml

    End Sub


    ''' <summary>
    ''' Gibt die Hauptdaten des Programms aus
    ''' </summary>
    ''' <param name="lb">Listbox zum ausgeben der Daten</param>
    ''' <history>
    ''' 29.01.2011 Neu
    ''' </history>
    Public Shared Sub showProg(ByRef lb As ListBox)

        With lb.Items
            .Add(progPfad.Programm)
            .Add(progPfad.Vorlage)
            .Add(progPfad.Kassen)
            .Add(progPfad.Logbuch)

            .Add(progFile.mBox)
            .Add(progFile.Vorlage)
            .Add(progFile.KonvToFin)

        End With

    End Sub

    ''' <summary>
    ''' Gibt die Hauptdaten des Programms in einem String
    ''' </summary>
    ''' <returns>Pfadangaben</returns>
    ''' <history>
    ''' 16.02.2012 Neu
    ''' </history>
    Public Shared Function showProgRet() As String

        Dim myTxt As String = ""

        myTxt = myTxt & progPfad.Programm & vbNewLine
        myTxt = myTxt & progPfad.Vorlage & vbNewLine
        myTxt = myTxt & progPfad.Kassen & vbNewLine
        myTxt = myTxt & progPfad.Logbuch & vbNewLine

        myTxt = myTxt & progFile.mBox & vbNewLine
        myTxt = myTxt & progFile.Vorlage & vbNewLine
        myTxt = myTxt & progFile.KonvToFin & vbNewLine
        myTxt = myTxt & progFile.aktivXml & vbNewLine

        Return myTxt
    End Function

    ''' <summary>
    ''' pruft ob alle Verzeichnisse für das Programm erstellt wurden
    ''' - ansonsten wird automatisch die Fehlerbox angeziegt
    ''' </summary>
    ''' <returns>True wenn alles in Ordnung ist</returns>
    ''' <remarks>siehe Overloaded Variante</remarks>
    ''' <history>
    '''  8.11.2012 neu
    ''' </history>
    Public Shared Function testProg() As Boolean
        ' Shows the error box by default, unlike testKasse().
        Return testProg(True)
    End Function

    ''' <summary>
    ''' pruft ob alle Verzeichnisse für das Programm erstellt wurden
    ''' </summary>
    ''' <returns>True wenn alles in Ordnung ist</returns>
    ''' <remarks>TestProg(True) erzeugt die Fehlerbox</remarks>
    ''' <history>
    '''  8.11.2012 neu
    ''' </history>
    Public Shared Function testProg(bShow As Boolean) As Boolean
        ' These locals hide the shared codes. Only eTxt reaches retErrCode.
        Dim runOk As Boolean = True
        Dim err1 As Integer = 0
        Dim err2 As Integer = 0

        ' Programm-Pfad muss vorhanden sein
        isPfad(progPfad.Programm, runOk, err1, 1)
        ' A missing program folder gives Fehlercode1 1, and nothing else is checked.
        If Not runOk Then GoTo Try1
        ' Verzeichnisse und Dateien
        isPfad(progPfad.Vorlage, runOk, err1, 2)
        ' Vorlage must exist (2). Kassen (4) and Logbuch (8) are created when absent.
        makePfad(progPfad.Kassen, runOk, err1, 4)
        makePfad(progPfad.Logbuch, runOk, err1, 8)

        ' Fehlercode2 flags: vorlage.xml 1, mbox.xml 2, KonvToFin.exe 4.
        isDatei(progFile.Vorlage, runOk, err2, 1)
        isDatei(progFile.mBox, runOk, err2, 2)
        isDatei(progFile.KonvToFin, runOk, err2, 4)

Try1:

        If Not runOk Then
            Dim errMsg As String = ""

            errMsg &= vbNewLine
            errMsg &= "Fehler in den Verzeichnissen" & vbNewLine
            errMsg &= vbNewLine
            errMsg &= "Fehlercode1:   " & err1.ToString & vbNewLine
            errMsg &= "Fehlercode2:   " & err2.ToString & vbNewLine

            If bShow Then
                MessageBox.Show(errMsg, "Fehlerfenster 1",
                              MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                eTxt = errMsg
            End If

        End If ' runerr
        Return runOk
    End Function


    ' ----------------------- Alle Methoden ---------------------------
    Public Shared Sub Show_()
    End Sub


    ''' <summary>
    ''' The codes come from the last testKasse. The text comes from the last failed testKasse or
    ''' testProg(False).
    ''' </summary>
    Public Shared Sub retErrCode(ByRef err1_ As Integer, ByRef err2_ As Integer, ByRef etxt_ As String)
        err1_ = err1
        err2_ = err2
        etxt_ = eTxt

    End Sub

    Public Shared Sub retErrCode(ByRef etxt_ As String)
        etxt_ = eTxt

    End Sub

    ''' <summary>
    ''' Creates the next numbered register folder under Kassen and returns its number in pfadID.
    ''' pfadID starts at "0", so it stays "0" if the number cannot be found.
    ''' </summary>
    Public Shared Function createPfade(ByRef pfadID As String, ByRef err As Integer, ByRef eTxt As String) As Boolean
        Dim runOK As Boolean = False
        Dim pfad = progPfad.Kassen
        Dim tmpStr As String = ""

        Dim di As IO.DirectoryInfo
        Dim iNr As Integer = 0

        err = 0
        eTxt = ""
        pfadID = "0"

        ' Needs setProg first, so that Kassen is absolute.
        di = New IO.DirectoryInfo(pfad)

        ' Takes the subfolder with the highest number. A missing Kassen folder raises an
        ' IOException (err 20). No subfolders makes the index fail, so the count goes on from 0
        ' and the first folder is "1".
        Try
            ' Nr des zuletzt angelegten Unterverzeichnisses ermitteln
            tmpStr = (From fi In di.GetDirectories() Order By Val(fi.Name) Descending).ToList()(0).ToString
        Catch ioex As IO.IOException
            ' Fehler in den IO-Funktionen fangen
            err = 20
            eTxt = "Ein IO Fehler ist aufgetreten" & vbNewLine _
            & "(" & ioex.Message & " )"
            GoTo TryExit
        Catch ex As Exception
            ' ohne Unterverzeichnis wird mit "0" weitergemacht
            If Not TypeOf ex Is ArgumentOutOfRangeException Then
                err = 21

                eTxt = "Sonstiger Fehler beim ermitteln der Unterpfade" & vbNewLine _
                       & "(" & ex.Message & " )"
                GoTo TryExit
            End If
        End Try

        If tmpStr = "" Then tmpStr = "0"
        Try
            ' A highest folder name that is not a number, such as "abc" when no name is a number,
            ' gives err 22. The highest folder "7" gives "8".
            iNr = CInt(tmpStr) + 1
        Catch ex As Exception
            err = 22
            eTxt = "Fehler beim Bestimmen des neuen Pfadnamen." & vbNewLine _
            & "(alter: " & tmpStr & ")"
            GoTo TryExit
        End Try
        pfadID = CStr(iNr)
        ' The empty path makes the overload create the root itself and fail if it already exists.
        runOK = createPfade(pfadID, err, eTxt, "")

TryExit:
        Return runOK

    End Function


    ''' <summary>
    ''' legt die Pfade (Verzeichnisse) für eine Kasse an
    ''' </summary>
    ''' <returns>err = 0 bedeutet kein Fehler</returns>
    ''' <history>
    '''  8.11.2012 neu
    ''' </history>
    Public Shared Function createPfade(ByRef pfadID As String, ByRef err As Integer, ByRef eTxt As String, ByVal Pfad As String) As Boolean
        Dim runOK As Boolean = False
        err = 0
        eTxt = ""
        Dim DatenPfadAktuell As String

        ' aktuelle Kasse, Name und Pfade setzen
        Pfade.setKasse(pfadID, Pfad)

        ' setKasse has already replaced the current register, so aktKasse points to this folder
        ' even when the call fails.
        DatenPfadAktuell = Pfade.aktKasse.pfadRoot

        ' existieren dieser Pfad (Root/Daten + PfadID) schon?
        MsgBox("create pfadID(), DatenPfadAktuell=" & DatenPfadAktuell)

        ' Without a path, a new register folder must not exist yet (err 1). With a path, the
        ' folder must exist (err 2), and only its subfolders are created.
        If Pfad.Length = 0 Then
            If IO.Directory.Exists(DatenPfadAktuell) Then
                eTxt = "Zielverzeichnis ist schon vorhanden!" & vbNewLine _
                & "( " & DatenPfadAktuell & ")"
                err = 1
                GoTo tryExit
            End If
        Else
            If Not IO.Directory.Exists(DatenPfadAktuell) Then
                eTxt = "Zielverzeichnis ist NICHTvorhanden!" & vbNewLine _
                & "( " & DatenPfadAktuell & ")"
                err = 2
                GoTo tryExit
            End If


        End If
        ' neue Verzeichnisse anlegen
        Try
            ' Slave Verzeichnis
            err = 3
            ' err is set before each step, so a caught exception leaves the failing step: 3 root,
            ' 4 EjALL, 5 Pgm, 6 Report, 7 Archiv, 8 Temp, 9 Backup. CreateDirectory leaves folders
            ' that already exist as they are.
            If Pfad.Length = 0 Then IO.Directory.CreateDirectory(DatenPfadAktuell)

            err = 4
            IO.Directory.CreateDirectory(aktKasse.pfadEjALL)

            err = 5
            IO.Directory.CreateDirectory(aktKasse.pfadPgm)

            err = 6
            IO.Directory.CreateDirectory(aktKasse.pfadReport)

            err = 7
            IO.Directory.CreateDirectory(aktKasse.pfadArchiv)

            err = 8
            IO.Directory.CreateDirectory(aktKasse.pfadTemp)

            err = 9
            IO.Directory.CreateDirectory(aktKasse.pfadBackup)

        Catch ex As Exception
            eTxt = "Beim Anlegen der Datenpfade ist ein Fehler aufgetreten." & vbNewLine _
                 & "(" & ex.Message & ")"
            GoTo tryExit
        End Try
        ' Back to 0 only when every folder was created.
        err = 0
        runOK = True

tryExit:
        Return runOK
    End Function ' createPfade

End Class
