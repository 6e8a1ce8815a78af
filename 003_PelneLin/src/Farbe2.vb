''' <summary>
''' Loads colour settings from one of three ini files, chosen by Windows version and XP style, and
''' publishes them in shared Color fields for Form1 code. Init drives everything: it stores the
''' style, calls OS_bestimmen, then calls isDatei, which picks the file and sets OS_Id. It then
''' parses each line through zerlegeZeile into the shared farben collection, keyed by numeric id.
''' The three setFarbe_ methods then fill the public fields through setFarbe. Each field takes the
''' file colour for its id, or else the built-in entry at index OS_Id of a three-element array.
''' farben is cleared afterwards, so the public fields are the only lasting result.
''' </summary>
Public Class Farbe2

    ''' <summary>
    ''' isDatei maps these names to OS_Id 0, 1 and 2 and appends them directly to the template path.
    ''' </summary>
    Friend Const FARBDATEI_7 As String = "farbe7.ini"
    Friend Const FARBDATEI_XPm As String = "farbeXPm.ini"
    Friend Const FARBDATEI_XPo As String = "farbeXPo.ini"

    ' Farben definieren '
    Public Shared Form1_BackColor1 As Color

    ''' <summary>
    ''' Each public colour field holds Color.Empty until Init runs, and afterwards the file colour
    ''' for its id or the fallback from the setFarbe_ methods.
    ''' </summary>
    Public Shared Form1_BackColor2 As Color

    Public Shared Form1_DatenBox As Color

    Public Shared Form1_MenuBox As Color

    Public Shared Form1_MenuButton_BC_default As Color
    Public Shared Form1_MenuButton_BC_aktiv As Color
    Public Shared Form1_MenuButton_BC_disabled As Color

    Public Shared Form1_DatenButton_BC_default As Color
    Public Shared Form1_DatenButton_BC_markiert As Color
    Public Shared Form1_DatenButton_BC_busy As Color
    Public Shared Form1_DatenButton_BC_erfolg As Color
    Public Shared Form1_DatenButton_BC_fehler As Color
    Public Shared Form1_DatenButton_BC_disabled As Color

    ''' <summary>
    ''' Form1_Adresse_Oben is read from id 99, outside the 1 to 13 range used by the other fields.
    ''' </summary>
    Public Shared Form1_Adresse_Oben As Color
    Public Shared Form1_Leiste_Oben As Color
    Public Shared Form1_Leiste_Unten As Color
    Public Shared Form1_Leiste_Unten_Felder As Color

    ' Allgemeine Farbeneinstellungen XP m/o und Windows 7
    Private Shared xp_Default_Form1_BackColor1 As Color = Color.FromArgb(100, 100, 100, 100)       ' ARGB 100, 100, 100, 100
    Private Shared xp_Default_Form1_BackColor2 As Color = Color.FromArgb(200, 100, 100, 100)       ' ARGB 200, 100, 100, 100
    Private Shared xp_Form1_DatenBox As Color = Color.AliceBlue

    Private Shared w7_Default_Form1_BackColor1 As Color = Color.FromArgb(100, 100, 100, 100)       ' ARGB 100, 100, 100, 100
    Private Shared w7_Default_Form1_BackColor2 As Color = Color.FromArgb(200, 200, 200, 200)       ' ARGB 200, 200, 200, 200
    Private Shared w7_Form1_DatenBox As Color = Color.AliceBlue

    ' Variable Bereiche '
    Private Shared farben As New Collection

    Private Shared OS_Vista_7 As Boolean = False    ' Checken Vista Aerni mit True oder o.V. mit False ?!?!

    ''' <summary>
    ''' isDatei consults this only when the major OS version is 5 or lower; on Vista/7 and later the
    ''' XP flag does not change the file.
    ''' </summary>
    Private Shared isXPStyle As Boolean = True

    Private Shared farbDatei As String = ""
    Private Shared OS_Id As Int32 = 0       ' 0 = Vista/7, 1 = XP m, 2=XP o.

    Private Shared fs As New FarPoint.Win.Spread.FpSpread
    Private Shared sheet As New FarPoint.Win.Spread.SheetView


    ''' <summary>
    ''' Can be called again: farben is cleared at the end on every path that reaches weiter, so each
    ''' call rereads the file for the current OS and style.
    ''' </summary>
    Public Shared Sub Init(ByVal isXp As Boolean)

        Dim line() As String = Nothing
        Dim index, id, lastId As Int32
        Dim datei As String
        Dim c As Color
        Dim funkt As Boolean

        index = 0
        lastId = 0

        ' Must be set before isDatei runs, because isDatei reads it to choose between the two XP
        ' files.
        isXPStyle = isXp        ' aus MDIFuerm1.isXPDesign()

        ' Styl an FS-Feldern veraendern
        fsTools.setXPStyleWert(isXp)

        ' Betriebssystem-Abfragen '
        OS_bestimmen()

        ' Datenpfade setzen (Spezial) '
        datei = isDatei()

        ' A missing file is not an error: farben stays empty and every field takes its built-in
        ' fallback.
        If System.IO.File.Exists(datei) = False Then
        Else

            Try

                line = System.IO.File.ReadAllLines(datei)
                ' inerte einlesen

            Catch ex As Exception
                ' On a read failure the jump to weiter skips parsing, so the fallbacks apply just
                ' as with a missing file.
                isError.internal(2, "PelneLin.dll.Farbe2.Init()", ex) : GoTo weiter
            End Try

            ' Rohdackeln werden aufgebrochen und auf wertvolle Infos geprueft
            id = 0
            c = Nothing
            Try

                For index = 0 To line.GetUpperBound(0)
                    ' Checks
                    funkt = zerlegeZeile(line(index), id, c)
                    If funkt = True Then
                        ' A duplicate id makes Collection.Add throw, which ends the loop at that
                        ' line; colours added earlier are kept and later lines are ignored.
                        farben.Add(c, id.ToString)
                    End If
                Next

            Catch ex As Exception
                isError.internal(3, "PelneLin.dll.Farbe2.Init()", ex)
            End Try
        End If

weiter:
        ' *** hier werden die Farben eingestellt' aus den vorhandenen CFG-Daten

        setFarbe_Form1()

        ' These calls depend on OS_Id set by isDatei. Ids 3 to 5 are read both here and in
        ' setFarbe_Form1, so one file line sets a bar colour and a menu colour together.
        setFarbe_Form1_MenuButton()

        setFarbe_Form1_DatenButton()

        ' das darf aufgeraeumt werden
        farben.Clear()

    End Sub

    Private Shared Sub LadeSpread()

        fs.Sheets.Add(sheet)

    End Sub

    ''' <summary>
    ''' Also sets OS_Id as a side effect. For example, major version 5 with isXPStyle False gives
    ''' farbeXPo.ini and OS_Id 2, while any Vista/7 result gives OS_Id 0 whatever the style.
    ''' </summary>
    Private Shared Function isDatei() As String

        Dim OS_File As String = ""

        If OS_Vista_7 = True Then
            OS_File = FARBDATEI_7
            OS_Id = 0
        Else
            If isXPStyle = True Then
                OS_File = FARBDATEI_XPm
                OS_Id = 1
            Else
                OS_File = FARBDATEI_XPo
                OS_Id = 2
            End If
        End If

        Return Pfade.progPfad.Vorlage & OS_File

    End Function

    ''' <summary>
    ''' Returns True only for a line with exactly five comma-separated fields, after trimming and
    ''' dropping everything from the first ';' on. Blank lines and lines starting with ';' are
    ''' treated as comments.
    ''' </summary>
    Private Shared Function zerlegeZeile(ByVal line As String, ByRef id As Int32, ByRef c As Color) As Boolean

        Dim werte() As String

        Dim erg As Boolean = False
        Dim tmp As String = ""
        Dim y, index As Int32

        index = 0
        y = 0

        tmp = line.Trim
        'Kommentarzeile werfen
        If tmp = "" Then Return erg
        If Mid(tmp, 1, 1) = ";" Then Return erg

        ' InStr is 1-based, so y - 1 keeps only the text before the semicolon; '3,1,2,3,4;x'
        ' becomes '3,1,2,3,4'.
        y = InStr(tmp, ";")
        If y > 0 Then
            tmp = Mid(tmp, 1, y - 1)
        End If

        werte = Split(tmp, ",")

        ' An upper bound of 4 means five fields.
        If werte.GetUpperBound(0) <> 4 Then
            Return erg
        Else
            Try

                Dim a1, r, g, b As Int32

                ' The strings are converted implicitly. Non-numeric text throws here, and a value
                ' outside 0 to 255 throws in FromArgb; either way the line is rejected. id may
                ' already be overwritten by then, so callers use it only on True.
                id = werte(0)
                r = werte(1)
                g = werte(2)
                b = werte(3)
                a1 = werte(4)

                ' FromArgb takes alpha, red, green, blue, and the fields are passed in file order:
                ' '7,10,20,30,255 ; note' gives id 7 and FromArgb(10, 20, 30, 255).
                c = Color.FromArgb(r, g, b, a1)
            Catch ex As Exception
                Return erg
            End Try
            erg = True
        End If

        Return erg
    End Function


    ''' <summary>
    ''' A major version of 5 or lower, e.g. '5.1.2600.0', selects the XP files; anything above 5
    ''' counts as Vista/7. A non-numeric first segment would make CInt throw out of Init.
    ''' </summary>
    Private Shared Sub OS_bestimmen()

        Dim OS_Large As String = System.Environment.OSVersion.Version.ToString
        ' The major version is read. For example, "6.1.7601.65536" gives 6 and the Vista/7 file.
        Dim OS_Small As Int32 = CInt(Split(OS_Large, ".")(0))

        If OS_Small > 5 Then
            OS_Vista_7 = True
        Else
            OS_Vista_7 = False
        End If

    End Sub

    ''' <summary>
    ''' Index OS_Id picks each fallback. All three entries are equal in every array here, so only
    ''' the file can make these colours differ by system.
    ''' </summary>
    Private Shared Sub setFarbe_Form1()
        ' Globale Farben für Form1 / Menues / BtnMenus / BtnDaten
        '       VAR
        Dim auswahlFarben_BC1() As Color
        Dim auswahlFarben_BC2() As Color
        Dim auswahlFarben_AddrUp() As Color
        Dim auswahlFarben_Up() As Color
        Dim auswahlFarben_Down() As Color
        Dim auswahlFarben_DownF() As Color

        ' Fenster-Hintergruende
        auswahlFarben_BC1 = {Color.Tan, Color.Tan, Color.Tan}
        auswahlFarben_BC2 = {Color.LightSeaGreen, Color.LightSeaGreen, Color.LightSeaGreen}

        ' Adressleiste ganz oben transparent
        auswahlFarben_AddrUp = {Color.Transparent, Color.Transparent, Color.Transparent}

        ' alles Menues nur so von AdressZeile abheben
        auswahlFarben_Up = {Color.Transparent, Color.Transparent, Color.Transparent}

        ' Leiste unterhalb der Adresse, knapp 10 Hoeh
        auswahlFarben_Down = {Color.Transparent, Color.Transparent, Color.Transparent}

        ' Leiste hinter den 5 Feldern
        auswahlFarben_DownF = {Color.Transparent, Color.Transparent, Color.Transparent}

        Try

            ' und nun alles zuordnen aus den getesteten Farben
            Form1_BackColor1 = setFarbe(1, auswahlFarben_BC1(OS_Id))
            Form1_BackColor2 = setFarbe(2, auswahlFarben_BC2(OS_Id))
            Form1_Adresse_Oben = setFarbe(99, auswahlFarben_AddrUp(OS_Id))
            Form1_Leiste_Oben = setFarbe(3, auswahlFarben_Up(OS_Id))
            Form1_Leiste_Unten = setFarbe(4, auswahlFarben_Down(OS_Id))
            Form1_Leiste_Unten_Felder = setFarbe(5, auswahlFarben_DownF(OS_Id))


        Catch ex As Exception
            isError.internal(True, 0, "Absturz im Farbsystem", "PelneLin.Farbe2.setFarbe_Form1()", ex)
        End Try

    End Sub

    Private Shared Sub setFarbe_Form1_MenuButton()

        ' Buttons in Menues
        '       VAR
        Dim auswahlFarben_BC1() As Color
        Dim auswahlFarben_BC2() As Color
        Dim auswahlFarben_Clicked() As Color
        Dim auswahlFarben_disabled() As Color

        ' Farben zum direkten Einordnen
        Dim cLig As Color = Color.FromArgb(255, 211, 241, 241)

        ' Menuebox
        auswahlFarben_BC1 = {Color.Transparent, Color.Transparent, Color.Transparent}

        ' BtnMBC defaultx 2
        auswahlFarben_BC2 = {Color.LightSteelBlue, Color.LightSteelBlue, cLig}

        ' BtnMBC aktiver Button
        auswahlFarben_Clicked = {Color.LightPink, Color.LightPink, Color.Beige}

        ' BtnMBC disabled
        auswahlFarben_disabled = {Color.LightGray, Color.LightGray, Color.LightGray}

        Try

            ' und nun alles zuordnen aus den getesteten Farben
            Form1_MenuBox = setFarbe(3, auswahlFarben_BC1(OS_Id))

            Form1_MenuButton_BC_default = setFarbe(4, auswahlFarben_BC2(OS_Id))
            Form1_MenuButton_BC_aktiv = setFarbe(5, auswahlFarben_Clicked(OS_Id))
            Form1_MenuButton_BC_disabled = setFarbe(6, auswahlFarben_disabled(OS_Id))

        Catch ex As Exception
            isError.internal(True, 0, "Absturz im Farbsystem", "PelneLin.Farbe2.setFarbe_Form1_MenuButton()", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Data-box and data-button fields use ids 7 to 13, one per state. Their fallbacks are the same
    ''' for all three OS_Id values.
    ''' </summary>
    Private Shared Sub setFarbe_Form1_DatenButton()

        ' Buttons mit Daten
        '       VAR
        Dim auswahlFarben_DataBox() As Color
        Dim auswahlFarben_BC2() As Color
        Dim auswahlFarben_markiert() As Color
        Dim auswahlFarben_Clicked() As Color
        Dim auswahlFarben_done() As Color
        Dim auswahlFarben_err() As Color
        Dim auswahlFarben_disabled() As Color


        ' DatenBox
        auswahlFarben_DataBox = {Color.Transparent, Color.Transparent, Color.Transparent}

        ' BtnDBC defaultx 
        auswahlFarben_BC2 = {Color.Beige, Color.Beige, Color.Beige}

        ' BtnDBC markierter Button 
        auswahlFarben_markiert = {Color.LimeGreen, Color.LimeGreen, Color.LimeGreen}

        ' BtnDBC aktiver Button
        auswahlFarben_Clicked = {Color.LightYellow, Color.LightYellow, Color.LightYellow}

        ' BtnDBC fertig nach Action
        auswahlFarben_done = {Color.GreenYellow, Color.GreenYellow, Color.GreenYellow}

        ' BtnDBC fehlerhaft nach Action
        auswahlFarben_err = {Color.LightPink, Color.LightPink, Color.LightPink}

        ' BtnDBC disabled
        auswahlFarben_disabled = {Color.LightGray, Color.LightGray, Color.LightGray}

        Try

            ' und nun alles zuordnen aus den getesteten Farben

            Form1_DatenBox = setFarbe(7, auswahlFarben_DataBox(OS_Id))

            Form1_DatenButton_BC_default = setFarbe(8, auswahlFarben_BC2(OS_Id))
            Form1_DatenButton_BC_markiert = setFarbe(9, auswahlFarben_markiert(OS_Id))
            Form1_DatenButton_BC_busy = setFarbe(10, auswahlFarben_Clicked(OS_Id))
            Form1_DatenButton_BC_erfolg = setFarbe(11, auswahlFarben_done(OS_Id))
            Form1_DatenButton_BC_fehler = setFarbe(12, auswahlFarben_err(OS_Id))
            Form1_DatenButton_BC_disabled = setFarbe(13, auswahlFarben_disabled(OS_Id))


        Catch ex As Exception
            isError.internal(True, 0, "Absturz im Farbsystem", _
                             "PelneLin.Farbe2.setFarbe_Form1_DatenButton()", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Looks up farben by the id's string form. Collection throws for a missing key, and the empty
    ''' Catch turns that into defaultC; if the file has no id 99 line, Form1_Adresse_Oben stays
    ''' Color.Transparent.
    ''' </summary>
    Private Shared Function setFarbe(ByVal id As Int32, ByVal defaultC As Color) As Color

        Dim returnColor As Color = defaultC

        Try
            returnColor = farben(id.ToString)
        Catch ex As Exception

        End Try

        Return returnColor

    End Function

End Class
