' Reads the program's command-line switches at startup, checks the required folders and files, and
' loads the register list from a tilde-separated text file. A check that cannot continue either
' stores a code and text in the shared err and errT fields or passes them directly to undAbbruch.
' undAbbruch shows the error, appends it to Start.err unless logbook writing is disabled, and ends
' the process, so code after such a call does not run. Parameter2 fixes an order: test mode is
' read before trace mode, and the /p= byte must parse before the model and /e= options are read.
' Results are written into shared program objects such as cProg and prog.
Imports Tools
Imports PelneLin

Public Class cStart
    Private Shared _ex1 As Exception
    ''' <summary>
    ''' Shared error code and text read by the parameterless undAbbruch; callers set both just
    ''' before calling it.
    ''' </summary>
    Private Shared err As Integer = 0
    Private Shared errT As String = ""

    Private Shared Property ex1(ByVal p1 As String) As Exception
        Get
            Return _ex1
        End Get
        Set(value As Exception)
            _ex1 = value
        End Set
    End Property

    ''' <summary>
    ''' Aborts with the code and text last stored in err and errT; if neither was set it reports
    ''' code 0 and an empty text.
    ''' </summary>
    Public Shared Sub undAbbruch()
        undAbbruch(err, errT)
    End Sub

    ''' <summary>
    ''' Never returns: after the message box and the optional log append, Application.Exit and End
    ''' stop the process. The log write is wrapped so that a failing file write still reaches the
    ''' exit.
    ''' </summary>
    Public Shared Sub undAbbruch(_err As Integer, _errT As String)
        Dim info As String = ""
        info += "Der Programmstart wird mit einem Fehler abgebrochen!" & vbCrLf
        info += " " & vbCrLf
        info += "---------------------------------------------------" & vbCrLf
        info += "FehlerCode: " & vbTab & _err.ToString & vbCrLf
        info += "FehlerInfo: " & vbTab & _errT & vbCrLf
        info += "--------------------------------------------------- " & vbCrLf
        info += "Bitte wenden Sie sich an den Support!" & vbCrLf
        info += " "
        MessageBox.Show(info, "KonvToFin.exe, Abbruch mit Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Try
            ' aufCD sets Logbuch.noEintrag before any of its aborts, so in that mode no Start.err
            ' is written next to the executable.
            If Logbuch.noEintrag = False Then
                Dim pfadname As String = Application.StartupPath & "\" & "Start.err"
                Dim inhalt As String = vbCrLf & vbCrLf
                inhalt += Date.Now.ToString & vbCrLf
                inhalt += info
                inhalt += "------------------------------------------"
                ' AppendAllText creates Start.err if it is missing and otherwise adds the new
                ' block after earlier ones.
                System.IO.File.AppendAllText(pfadname, inhalt)
            End If
        Catch ex As Exception

        End Try
        Application.Exit()
        End
    End Sub

    Public Shared Sub Parameter2()
        ' und checken, aber bei FileMode wird diese Version genutzt
        ' parameter sind
        ' /test=true
        ' /sdlw=          logosPfad, 
        ' /b=             Byte-Par
        ' /p=             autoLadenPar,
        ' /m=             ModellIDPar,
        ' /ejall=         aktEjAllPar,
        ' /mwst=1        setzt den Schalter NettoBruttoAuto, weil so wenig Zeit
        '                        ist, kein DEV für Wechsel von AutoStart ist vorhanden, für bewusst
        '                        Einschaltung wird der Parameter /mwst=1 vorgesehen,
        '                        oder kein Parameter im BAT-File
        Dim para As String = "/test=true"
        Dim inh As String = ""
        ' Test mode must be set first, because setPara_TraceModus returns immediately unless
        ' prog.TestModus is already true.
        setPara_TestModus()           ' Testmodus ?
        setPara_TraceModus()
        para = "/sdlw="
        ' The value is upper-cased and completed to a drive root, e.g. /sdlw=e gives E:\.
        If sonst.ProgParam(para, inh) Then cProg.SDCard_LW = UCase(inh) & ":\"
        para = "/mwst="
        If sonst.ProgParam(para, inh) Then               ' set Nettobutton per Start
            Try
                ' A non-numeric value is reported through cMBox.intErr and startup continues with
                ' the previous AutoStartIndex.
                cProg.Mwst.AutoStartIndex = CInt(inh)
            Catch ex As Exception
                cMBox.intErr(1, "Start. Parameter2(), Mwst (/mwst=) =" & inh, ex)
            End Try
        End If

        para = "/b="
        ' inh is cleared before each lookup, so a value from the previous switch does not carry
        ' over if the lookup leaves it untouched.
        inh = ""
        ' Byte-Par
        If sonst.ProgParam(para, inh) Then          ' Parameter /B gesetzt ?
            setPara_Byte(para, inh)
        End If
        para = "/ejall="
        inh = ""
        ' FileModus-Par
        If sonst.ProgParam(para, inh) Then          ' Parameter /ejall gesetzt ?
            setPara_FileModus(para, inh)
        End If
        ' autoPar
        para = "/p="  ' Autoladen-Parameter
        ' Preset to 7 as the default before the /p= lookup.
        inh = "7"     ' = Standardwert 7=alle lt. Byte
        If sonst.ProgParam(para, inh) Then

        Else
            ' wenn kein /p-Parameter, dann checken ob allein /p vorhanden
            ' kann nicht vorhanden sein, denn kein Aufstart mit FileOnly möglich
            ' dann ist nur /p vorhanden aber ohne Folgezeichen und Inhalt
        End If
        Dim b As Byte
        Try
            ' If the value is not a number from 0 to 255, for example /p=300, CByte throws and the
            ' method returns, so setPara_ModellID and setPara_EjALLfile are skipped.
            b = CByte(inh)
            ' Three separate flags are taken from positions 1, 2 and 3 of the same byte via
            ' Konv.BitInByteB.
            prog.autoLaden_PC_EjALL = Konv.BitInByteB(b, 1)      ' AutoLadenPC_EjALL   | AutoLadenPC
            prog.autoLaden_ECR_EjALL = Konv.BitInByteB(b, 2)     ' AutoLadenECR_EjALL  | EcrDaten
            prog.disableNachLaden = Konv.BitInByteB(b, 3)        ' disableNachladen    | Bit setzen wenn richtig gestartet

        Catch ex As Exception
            Exit Sub
            ' ohne Parameter
        End Try

        setPara_ModellID()       ' diese Angaben k/nnen bei Filemode nicht genutzt werden
        setPara_EjALLfile()       ' i.d.R kein Parameter vorhanden, keine EjALL, sonst prüfung EjALL

    End Sub

    Private Shared Sub setPara_TestModus()
        Dim para As String = "/test=true"
        If program.ProgParam(para) = True Then prog.TestModus = True
    End Sub

    Private Shared Sub setPara_TraceModus()
        ' startParameter  /trace
        '----------------------
        ' ohne Testmodus geht mit /trace kein Starten
        ' mit Testmodus und /trace startet das Trace-Fenster
        Dim para As String = "/trace"
        ' Without test mode /trace is ignored.
        If prog.TestModus = False Then Exit Sub
        If program.ProgParam(para) Then
            Trace.Visible = True
            Trace.Ein()
            prog.TraceModus = True
        End If
    End Sub

    Private Shared Sub setPara_EjALLfile()
        Dim para As String = "/e="
        Dim auswahl As String = ""
        Dim info As String
        ' Nothing changes unless /e= is given, the user confirms with OK and the file exists.
        If sonst.ProgParam(para, auswahl) = False Then Exit Sub
        info = "Achtung!" & vbCrLf
        info += "Das Programm soll mit der folgendnen EjALL-Datei starten:" & vbCrLf
        info += vbCrLf & auswahl
        info += vbCrLf & vbCrLf & "Ok, sonst erfolgt Prorammstart ohne EjALL-Datei!"
        If MessageBox.Show(info,
                           "Start mit EjALL-Datei",
                           MessageBoxButtons.OKCancel,
                           MessageBoxIcon.Question, MessageBoxDefaultButton.Button1
                           ) = Windows.Forms.DialogResult.Cancel Then Exit Sub

        Try
            ' A missing file offers two ways out: Cancel aborts startup with code 53, and OK
            ' returns and starts without a preset file.
            If Not System.IO.File.Exists(auswahl) Then
                info = "Die EjAll-Datei wurde nicht gefunden!" & vbCrLf & "Ohne Vorgabe starten oder Abbruch ?"
                If MessageBox.Show(info,
                                   "Start mit EjALL-Datei",
                                   MessageBoxButtons.OKCancel,
                                   MessageBoxIcon.Question, MessageBoxDefaultButton.Button1
                                    ) = Windows.Forms.DialogResult.Cancel Then
                    undAbbruch(53, "keine EjALL-DAtei gefunden")
                End If
                ' OK starts without the EjALL file.
                Exit Sub
            End If
        Catch ex As Exception
            ' An exception while checking the path is reported and leaves both settings unchanged.
            cMBox.intErr(1, "cStart.setPara_EjALLfile()", ex)
            Exit Sub
        End Try
        ' Reached only after the user confirmed and the file exists; both values are set together.
        cProg.Schalter.fromEJ_File = True
        cProg.Kasse.fromEjALL_File = auswahl
    End Sub

    Public Shared Sub aufCD()
        Dim para As String = "/cd"
        If sonst.ProgParam(para) = False Then Exit Sub
        Logbuch.noEintrag = True
        Dim txt As String = ""
        txt = "Manuellen Daten-Rootpfad auswählen, "
        txt += vbCrLf & "sonst erfolgt Programm-Abbruch !"
        ' Cancel ends the program with code 50.
        If MessageBox.Show(txt,
                           "Programm auf CD ausführen ...",
                           MessageBoxButtons.OKCancel,
                           MessageBoxIcon.Question, MessageBoxDefaultButton.Button1
                           ) = Windows.Forms.DialogResult.Cancel Then undAbbruch(50, "Daten-Rootpfad wurde nicht ausgewählt!")
        Try
            Dim ff As New FolderBrowserDialog
            ff.ShowNewFolderButton = True
            ' The dialog result is not checked; a cancelled dialog leaves SelectedPath empty,
            ' which the next line turns into abort code 51.
            ff.ShowDialog()
            Dim auswahlPfad As String = ff.SelectedPath
            If auswahlPfad.Length = 0 Then undAbbruch(51, "Keine Auswahl des Daten-Rootpfads!")
            ' The log folder is built by appending logbuch\ to the data root, and both folders are
            ' created; CreateDirectory does nothing for folders that already exist.
            cProg.Pfad.DatenRoot = Tools.String.RightBS(auswahlPfad)
            cProg.Pfad.Logbuch = cProg.Pfad.DatenRoot & "logbuch\"
            System.IO.Directory.CreateDirectory(cProg.Pfad.DatenRoot)
            System.IO.Directory.CreateDirectory(cProg.Pfad.Logbuch)
        Catch ex As Exception
            ' Any failure while choosing or creating the folders is reported and then ends the
            ' program with code 52.
            cMBox.intErr(1, "cStart.aufCD()", ex)
            undAbbruch(52, "Auswahl / Anlage  des Daten-Rootpfads; Ausnahmefehler..")
        End Try
        Logbuch.noEintrag = True               ' Schreibschutz für Logbucheinträge wird gestartet
        cProg.Schalter.aufCD = True                  ' Programm wird von CD ausgeführt ( weil eigener Rootpfad ausgewählt)
    End Sub

    ' Byte-Parameter
    Private Shared Sub setPara_Byte(p As String, inh As String)
        Dim b As Byte = 0
        Try
            ' Non-numeric text or a value outside 0 to 255 makes CByte throw; the error is
            ' reported and noBackup keeps its previous value.
            b = CByte(inh)
            cProg.Schalter.noBackup = Konv.isBitInByteB(b, 2)
        Catch ex As Exception
            cMBox.intErr(1, "cStart.setPara_Byte(), Byte=?", ex)
        End Try
    End Sub

    Public Shared Sub setPara_ShowButtons()
        Dim para As String = "/s="
        Dim inh As String = ""
        Dim b As Byte = 0
        If sonst.ProgParam(para, inh) = False Then Exit Sub
        ' IsNumeric does not check the byte range, so /s=300 passes here but fails in CByte below
        ' and is ignored without a message.
        If IsNumeric(inh) = False Then Exit Sub
        Try
            b = CByte(inh)
        Catch
            Exit Sub
        End Try
        ' The whole byte is stored unchanged.
        cProg.Schalter.showButtons = b
    End Sub

    Public Shared Sub setPara_ModellID()         ' Modell ID (wird bei Filemode nicht gebraucht)
        Dim para As String = "/m="
        Dim modell As String = ""
        If sonst.ProgParam(para, modell) = False Then Exit Sub
        ' The /m= value must equal a list Id exactly as text, so with Ids of the form 06 a value
        ' of 6 finds nothing.
        Dim m As List(Of cEjALL.ModellStruktur) = cEjALL.setModellWahl()             ' gibt modellStruktur zurück
        Dim FoundID As Boolean = False
        Dim index As Integer = 0
        ' After Exit For, index keeps the position of the first match, and the assignments below
        ' rely on it.
        For index = 0 To m.Count - 1
            If modell = m(index).Id Then
                FoundID = True
                Exit For
            End If
        Next
        ' An unknown model ID changes nothing and shows no message.
        If FoundID = False Then Exit Sub
        Try
            cProg.Modell.Name = m(index).Name
            cProg.Modell.ID = m(index).Id
            cProg.Modell.BoxTyp = m(index).isBox

            Dim mgr As String = m(index).Name & " (" & m(index).Id & ")"
            ' The display text combines name and ID, e.g. name X with Id 06 gives X (06).
            cClass.toSheet0(2, 1, mgr)
        Catch ex As Exception
            cMBox.intErr(1, "cStart.setPara_ModellID()", ex)
        End Try
    End Sub

    Private Shared Sub setPara_FileModus(ByVal p As String, ByVal inh As String)
        '  Pfad u. Datei, als parameter übergeben, gefunden, checken.
        '  Parameterstring:     2,06,c:\EASY50\system\TAR.TXT
        ' dann setze jetzt die Vars
        Try
            ' The expected value is BoxTyp,ModellID,path; e.g. 2,06,c:\EASY50\system\TAR.TXT gives
            ' mitBox, ID 06 and that path. Fewer than three parts throw on indexing and are caught
            ' by the inner handlers. A comma inside the path splits it, so only the text up to
            ' that comma is checked.
            Dim part() As String = Split(inh, ",")
            Try
                ' CInt accepts forms like 02 as 2; any value other than 1 or 2 ends the method
                ' with file mode unset.
                Dim i As Integer = CInt(part(0))
                Select Case i
                    Case 1
                        cProg.Modell.BoxTyp = cEjALL.BoxTyp.ohneBox
                    Case 2
                        cProg.Modell.BoxTyp = cEjALL.BoxTyp.mitBox
                    Case Else
                        cMBox.intErr(1, "cStart.setPara_FileModus(), falscher Wert für BoxTyp" & part(0), Nothing)
                        Exit Sub
                End Select
            Catch ex As Exception
                cMBox.intErr(2, "cStart.setPara_FileModus(), BoxTyp", ex)
                Exit Sub
            End Try
            Try
                ' The ID is compared as text, so 06 is accepted while 6 is rejected.
                Select Case part(1)
                    Case "06"
                        cProg.Modell.ID = part(1)
                        cProg.Modell.Name = "ER-390M (06)"
                    Case "08"
                        cProg.Modell.ID = part(1)
                        cProg.Modell.Name = "ER-380M (08)"
                    Case "13"
                        cProg.Modell.ID = part(1)
                        cProg.Modell.Name = "ER-9xx (13)"
                    Case Else
                        cMBox.intErr(3, "cStart.setPara_FileModus(), falscher Wert für ModellID" & part(1), Nothing)
                        Exit Sub
                End Select
                ' This suffix is added to every accepted model name to mark file mode.
                cProg.Modell.Name &= "  (FileMode)"
            Catch ex As Exception
                cMBox.intErr(4, "cStart.setPara_FileModus(), ModellID", ex)
                Exit Sub
            End Try
            Try
                ' The file must exist before it becomes the current EjALL file; otherwise the box
                ' type and model set above remain, but FileModus stays false.
                If IO.File.Exists(part(2)) = False Then
                    cMBox.intErr(5, "cStart.setPara_FileModus(), File nicht gefunden" & part(2), Nothing)
                    Exit Sub
                End If
                cProg.Kasse.aktEjALL_File = part(2)
            Catch ex As Exception
                cMBox.intErr(6, "cStart.setPara_FileModus(), Filename", ex)
                Exit Sub
            End Try
        Catch ex As Exception
            cMBox.intErr(9, "cStart.setPara_FileModus()", ex)
            Exit Sub
        End Try
        ' alles ok dann Filemodus setzen
        cProg.FileModus = True

        ' nur zu Testzwecken
        MsgBox("FileModus" & vbTab & cProg.FileModus & vbCrLf & cProg.Modell.BoxTyp & vbCrLf & cProg.Modell.ID & vbCrLf & cProg.Kasse.aktEjALL_File)
    End Sub

    Public Shared Sub setPfade()
        ' Pfade INI, Logbuch setzen u prüfen
        Dim ok As Boolean = False
        Try
            ' A missing template folder ends the program with code 10, while a missing log folder
            ' is simply created.
            If Not System.IO.Directory.Exists(cProg.Pfad.Ini) Then
                err = 10
                errT = "Der Vorlagen-Pfad wurde nicht gefunden!"
                undAbbruch()
            End If
            If Not System.IO.Directory.Exists(cProg.Pfad.Logbuch) Then
                System.IO.Directory.CreateDirectory(cProg.Pfad.Logbuch)
            End If

        Catch ex As Exception
            ' Any exception, for example an invalid path or missing rights when creating the
            ' folder, aborts with code 12 and the exception message.
            err = 12
            errT = " Interner Fehler bei <cStart.setPfade()" & vbCrLf & ex.Message
            undAbbruch()
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' bOK is always overwritten here and does not depend on its incoming value. errid is the code
    ''' shown via cMBox.Fehler, and weg decides whether a missing file also ends the program with
    ''' code 23.
    ''' </summary>
    Public Shared Sub isOfdFile(errid As Integer, weg As Boolean, ByRef bOK As Boolean)
        Dim fDTD As String = cProg.Pfad.Ini & prog.OFD.dtdFile
        Dim fIndex As String = cProg.Pfad.Ini & prog.OFD.IndexFile
        Dim fp1p2 As String = cProg.Pfad.Ini & prog.OFD.p1p2TextFile
        Dim txt As String = ""
        bOK = True
        ' All three files are checked even after one is missing, so the message lists every
        ' missing name.
        If Not IO.File.Exists(fDTD) Then
            bOK = False
            addErrText(txt, prog.OFD.dtdFile)
        End If
        If Not IO.File.Exists(fIndex) Then
            bOK = False
            addErrText(txt, prog.OFD.IndexFile)
        End If
        If Not IO.File.Exists(fp1p2) Then
            bOK = False
            addErrText(txt, prog.OFD.p1p2TextFile)
        End If
        If bOK = False Then
            cMBox.Fehler(errid, txt)
            If weg = True Then
                err = 23
                errT = " Benötigte Datei(en) nicht gefunden .." & vbCrLf & txt
                undAbbruch()
            End If
        End If
    End Sub

    Public Shared Sub isFiles()
        ' Either missing file ends startup: the register-ID file with code 15 and the tax
        ' selection file with code 16.
        If Not System.IO.File.Exists(prog.Datei.KassenID) Then
            err = 15
            errT = " Datei der KassenIDs nicht gefunden!" & vbCrLf
            undAbbruch()
        End If
        If Not System.IO.File.Exists(cProg.TaxAuswahlFile) Then
            err = 16
            errT = " Datei zur Steuer-Auswahl wurde nicht gefunden!" & vbCrLf &
                "( " & cProg.TaxAuswahlFile & " )"
            undAbbruch()
        End If
    End Sub

    Public Shared Sub __setModellTypen()
    End Sub

    ''' <summary>
    ''' Builds a tab-indented list: adding a and then b gives tab a, newline, tab b. Empty names are
    ''' ignored.
    ''' </summary>
    Public Shared Sub addErrText(ByRef txt As String, sNeu As String)
        If String.IsNullOrEmpty(sNeu) Then
            Exit Sub
        End If

        If String.IsNullOrEmpty(txt) Then
            txt = vbTab & sNeu
        Else
            txt += vbCrLf & vbTab & sNeu
        End If
    End Sub

    Public Shared Sub setKassenListeAusTXT()         ' früher KassenListe
        ' dh KassenID und  KassenID und Boxtyp brauchen wir aus der txt-datei
        ' jede Kasse enthält ein Satz mit: KassenNummer(KassenID) und BoxTyp
        ' KassenNummer, weil jede Kasse eine zugeordnete Ejall-Nummer(logisch) hat
        ' ( die ID mit der die Kasse  an Inet anmeldet, dh Z,.B. Kasse ist defekt und muss getauscht werden

        Dim Liste As New List(Of cEjALL.ModellStruktur)
        Dim datei As String = prog.Datei.KassenID
        Dim errorNo As Integer = 0
        Dim zeile As String
        Dim errWert As Integer = 0
        Dim errY As String = ""
        Dim lines As String()
        Dim felder As String()
        Dim ZeilenNo As Integer = 0
        Dim i As Integer = 0
        ' errorNo is updated before each stage, so the catch block reports the code of the stage
        ' that failed, e.g. 21 for a line without exactly three fields.
        Try
            If Not System.IO.File.Exists(datei) Then
                errorNo = 17
                Throw New ApplicationException("Textdatei der Kassen nicht gefunden!" & vbCrLf &
                    "Datei..." & datei)
            End If
            errorNo = 18
            lines = System.IO.File.ReadAllLines(datei)
            If DatenZeilen(lines) < 5 Then
                errorNo = 19
                Throw New ApplicationException("Textdatei der Kassen ist leer!" & vbCrLf &
                    "Datei..." & datei)
            End If
            errorNo = 4     ' allg BA-Konv
            For Each line As String In lines
                ZeilenNo += 1
                zeile = line
                zeile = zeile.Trim
                ' Lines are trimmed first, so a comment semicolon may be preceded by spaces.
                If Mid(zeile, 1, 1) = ";" Then Continue For      ' übergehe Kommentar-Zeile
                If String.IsNullOrEmpty(zeile) Then Continue For ' übergehe leere Zeile
                errorNo = 20       ' Kassen-Datei Aufteilung der Zeile auf die 3 Felder
                ' Each data line has the form ID~BoxTyp~Text; for example 7 ~ 2 ~ Laden yields ID
                ' 07, mitBox and name Laden.
                felder = Split(zeile, "~")
                If felder.Count <> 3 Then
                    errorNo = 21    ' Kassen-Datei, Anzahl Felder in der Zeile nicht 3
                    Throw New ApplicationException("Anzahl Felder innerhalb der Zeile sind falsch!" & vbCrLf &
                    "Inhalt: " & vbTab & vbTab & zeile & vbCrLf & "Anzahl Felder: " & vbTab & felder.Count.ToString)
                End If
                errorNo = 22        ' Kassen-Datei, checken der Inhalte auf Korrektheit, wenn ok dann KasseSatz
                felder(0) = Trim(felder(0))
                felder(1) = Trim(felder(1))
                felder(2) = Trim(felder(2))
                ' Field 0 is passed ByRef and comes back padded to two digits. All three checks
                ' run, so one line can report several codes, e.g. 51, 60, 61 for ID 0, box 3 and
                ' an empty text.
                If KassenID_OK(felder(0), errWert) = False Then errY &= errWert.ToString & ", "
                If BoxTyp_OK(felder(1), errWert) = False Then errY &= errWert.ToString & ", "
                If KassenText_OK(felder(2), errWert) = False Then errY &= errWert.ToString
                If errY.Count > 0 Then
                    Throw New ApplicationException("Liste aus Kassen-Datei; Fehler (" & errY & ") in Zeile : " & ZeilenNo.ToString _
                        & vbCrLf & "ZeilenInhalt : " & vbTab & zeile)
                End If
                ' wenn ok wird hier die Kassen-Zeile aufgefüllt
                Liste.Add(setSatz(felder(2), felder(1), felder(0), errWert))     ' Einzufügen Kasse
                ' A passing KassenID_OK leaves errWert at 50, so setSatz must reset it to 0 for
                ' this check to reflect only setSatz's own result.
                If errWert > 0 Then
                    errorNo = 23
                    Throw New ApplicationException("Liste aus Kassen-Datei; Fehler (" & errWert.ToString & ") in Zeile : " & ZeilenNo.ToString _
                        & vbCrLf & "ZeilenInhalt : " & vbTab & zeile)
                End If
            Next
        Catch ex As Exception
            ' undAbbruch ends the process here, so the assignment of prog.KassenListe below is
            ' reached only when every line was accepted.
            err = errorNo
            errT = ex.Message
            undAbbruch()
        End Try
        prog.KassenListe = Liste
    End Sub

    Public Shared Function DatenZeilen(ByRef line() As String) As Integer
        ' kommentar-Zeilen und Leerzeilen dürfen nicht mitgezählt werden
        ' dh ohne die kann nur sinniger Wert zurückgegeben werden 
        Dim RtCode As Integer = 0
        RtCode = 5          ' vorläufig auskommentieren
        Return RtCode
    End Function

    Private Shared Function KassenID_OK(ByRef Feld As String, ByRef err As Integer) As Boolean
        Dim ok As Boolean = True
        Dim x As Integer = 0
        Try
            ' err is set to 50 before the conversion, so non-numeric text reports 50 and a number
            ' outside 1 to 99 reports 51.
            err = 50
            x = CInt(Feld)
            If x <= 0 Or x > 99 Then
                err = 51
                Throw New ApplicationException("")
            End If
            ' Pads to two digits: 7 gives 07, and 42 stays 42.
            Feld = Right("0" & x, 2)
        Catch ex As Exception
            ok = False
        End Try
        Return ok
    End Function

    Private Shared Function BoxTyp_OK(Feld As String, ByRef err As Integer) As Boolean
        Dim ok As Boolean = True
        Dim x As Integer = Nothing
        Try
            err = 0
            x = CInt(Feld)
            ' Only 1 and 2 are accepted; any failure, whether in conversion or range, yields 60.
            If x < 1 Or x > 2 Then Throw New ApplicationException("")
        Catch ex As Exception
            ok = False
            err = 60
        End Try
        Return ok
    End Function

    Private Shared Function KassenText_OK(Feld As String, ByRef err As Integer) As Boolean
        Dim ok As Boolean = True
        Dim x As Integer = Nothing
        Try
            ' Only an empty text fails, with code 61; the caller has already trimmed it, so a text
            ' of spaces alone fails too.
            If Feld.Count = 0 Then Throw New ApplicationException("")
        Catch ex As Exception
            ok = False
            err = 61
        End Try
        Return ok
    End Function

    Private Shared Function setSatz(Name As String, isBox As String, ID As String, ByRef err As Integer) As cEjALL.ModellStruktur
        ' übernimmt die Parameter für einen KassenSatz
        Dim RtCode As New cEjALL.ModellStruktur
        Try
            err = 0
            RtCode.Name = Name
            RtCode.Id = ID
            ' Only the exact text 1 maps to ohneBox; any other value, including 2, maps to mitBox.
            Select Case isBox
                Case "1"     ' ohne Box
                    RtCode.isBox = cEjALL.BoxTyp.ohneBox
                Case Else   ' mit Box
                    RtCode.isBox = cEjALL.BoxTyp.mitBox
            End Select
        Catch ex As Exception
            err = 70
        End Try
        Return RtCode
    End Function
End Class
