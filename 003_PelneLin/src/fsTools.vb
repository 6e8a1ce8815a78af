' Wraps repeated FarPoint Spread chores in shared helpers: fixed scrollbar button sets and
' operation modes, loading and saving a spread or sheet as XML, Excel, tab text, HTML and PDF,
' sizing the control to the sum of its column widths or row heights, applying skin files from the
' template folder, and switching off resizing. Each load or save helper catches exceptions, turns
' them into a Boolean result and, depending on its flag arguments, shows a message box. The
' shorter overloads forward to a full one with fixed flags. The skin loaders share the isXPStyle
' switch, which setXPStyleWert must change before a load for the other file to be picked. The
' nested makeSheets class creates a fixed number of empty sheets in Starte, after which
' setMaxRowCol sizes them and retFehler reports the progress code reached.
Imports System.IO
Imports System.Windows.Forms
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Public Class fsTools
    Dim fsOK As Boolean = False
    ' wenn OK quasi im builder prüfen
#Region "Global"
    Sub setOK()
        fsOK = True
    End Sub
#End Region
#Region "Scrollbar"
    ''' <summary>
    ''' Returns the four-button mask, with small and big steps in both directions, so a caller can
    ''' assign it itself. The Sub overload of the same name applies the identical mask directly.
    ''' </summary>
    Public Shared Function setScrollBarVertical() As FarPoint.Win.Spread.ScrollBarButtons
        Return (FarPoint.Win.Spread.ScrollBarButtons.SmallDecrement Or FarPoint.Win.Spread.ScrollBarButtons.SmallIncrement Or FarPoint.Win.Spread.ScrollBarButtons.BigIncrement Or FarPoint.Win.Spread.ScrollBarButtons.BigDecrement)
    End Function
    Public Shared Sub setScrollBarVertical(ByRef spread As FarPoint.Win.Spread.FpSpread)
        Dim sButtons As FarPoint.Win.Spread.ScrollBarButtons
        sButtons = (FarPoint.Win.Spread.ScrollBarButtons.SmallDecrement Or FarPoint.Win.Spread.ScrollBarButtons.SmallIncrement Or FarPoint.Win.Spread.ScrollBarButtons.BigIncrement Or FarPoint.Win.Spread.ScrollBarButtons.BigDecrement)
        ' CType converts the scrollbar property to FpScrollBar to reach Buttons. A value of
        ' another type makes the cast throw, and this overload, unlike VerticalScrollBarSpezial,
        ' does not catch that.
        CType(spread.VerticalScrollBar, FpScrollBar).Buttons = sButtons
    End Sub
#End Region
#Region "OperationMode"
    ''' <summary>
    ''' Combined flags select whole rows and block editing. The Sub overload writes the same value
    ''' straight onto a sheet.
    ''' </summary>
    Public Shared Function RowMode_RO() As FarPoint.Win.Spread.OperationMode
        Return FarPoint.Win.Spread.OperationMode.RowMode Or FarPoint.Win.Spread.OperationMode.ReadOnly
    End Function
    Public Shared Sub RowMode_RO(ByRef sheet As FarPoint.Win.Spread.SheetView)
        sheet.OperationMode = FarPoint.Win.Spread.OperationMode.RowMode Or FarPoint.Win.Spread.OperationMode.ReadOnly
    End Sub
#End Region
#Region "laden/Speichern XML"
    ''' <summary>
    ''' Quiet variant: no message box is shown, and any exception text ends in a local string that
    ''' is thrown away.
    ''' </summary>
    Public Shared Function ladeXML(ByVal xFile As String, ByRef fs As FarPoint.Win.Spread.FpSpread) As Boolean
        Dim ret As String = ""
        Return ladeXML(xFile, fs, False, ret)
    End Function
    ''' <summary>
    ''' A False result from fs.Open and a thrown exception both end as False. Txt is only
    ''' overwritten when an exception occurs, so a plain False result shows whatever text the caller
    ''' passed in.
    ''' </summary>
    Public Shared Function ladeXML(ByVal xFile As String, ByRef fs As FarPoint.Win.Spread.FpSpread, ByVal bMelde As Boolean, ByRef Txt As String) As Boolean
        Dim success As Boolean = False
        Try
            success = fs.Open(xFile)
        Catch ex As Exception
            success = False
            Txt = ex.Message
        End Try
        If (Not success And bMelde) Then
            Windows.Forms.MessageBox.Show("Fehler beim Öffnen/Laden der XML-Datei!" & vbCrLf & _
                                           xFile & vbCrLf & Txt, _
                                           "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        Return success
    End Function
    ''' <summary>
    ''' Same flow as ladeXML, except that the message labels the extra text with "Zusatz:". The
    ''' spread is passed ByVal here, which changes nothing because neither method replaces the
    ''' reference.
    ''' </summary>
    Public Shared Function ladeXML_Daten(ByVal xFile As String, ByVal fs As FarPoint.Win.Spread.FpSpread, ByVal bMelde As Boolean, ByRef Txt As String) As Boolean
        Dim success As Boolean = False
        Try
            success = fs.Open(xFile)
        Catch ex As Exception
            success = False
            Txt = ex.Message
        End Try
        If (Not success And bMelde) Then
            Windows.Forms.MessageBox.Show("Fehler beim Öffnen/Laden der XML-Datei!" & vbCrLf & _
                                           xFile & vbCrLf & "Zusatz:" & Txt, _
                                           "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        Return success
    End Function
    ''' <summary>
    ''' An exception returns False at once with no message. Only a False result from Save, without
    ''' an exception, reaches the message box.
    ''' </summary>
    Public Shared Function saveXML(ByVal xFile As String, ByVal fs As FarPoint.Win.Spread.FpSpread) As Boolean
        Dim success As Boolean = False
        Try
            success = fs.Save(xFile, False)
        Catch ex As Exception
            Return False
        End Try
        If Not success Then
            Windows.Forms.MessageBox.Show("Fehler beim Speichern der XML-Datei!" & vbCrLf & _
                                           xFile, _
                                           "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        Return success
    End Function
    ''' <summary>
    ''' Inserts "_schema" before the last dot of the path. For "a.xml", InStrRev gives lPos = 2, so
    ''' Mid(1, 1) = "a" and Mid(2) = ".xml", which gives "a_schema.xml". With no dot, lPos is 0 and
    ''' Mid with length -1 throws; the catch reports it and "" is returned. A dot in a folder name
    ''' is used when the file itself has none.
    ''' </summary>
    Private Shared Function retSchemaFile(ByVal datei As String) As String
        Dim ret As String = ""
        Try
            Dim lPos As Integer = InStrRev(datei, ".")
            ret = Mid(datei, 1, lPos - 1) & "_schema" & Mid(datei, lPos)
        Catch ex As Exception
            isError.internal(0, "PelneLin.dll.fsTools.retSchemaFile() ", "Datei=" & datei, ex)
        End Try
        Return ret
    End Function
    Public Shared Function saveXML_Daten(ByVal xFile As String, ByRef fs As FarPoint.Win.Spread.SheetView) As Boolean
        Return saveXML_Daten(xFile, fs, False)
    End Function
    ''' <summary>
    ''' Writes the sheet's data to xFile and a schema file next to it, named by retSchemaFile. An
    ''' exception returns False silently even when bShow is set; the message appears only for a
    ''' False result.
    ''' </summary>
    Public Shared Function saveXML_Daten(ByVal xFile As String, ByRef sheet As FarPoint.Win.Spread.SheetView, ByVal bShow As Boolean) As Boolean
        Dim succ As Boolean = False
        Dim schemaName As String = ""
        ' ------------ Schemadatei
        schemaName = retSchemaFile(xFile)
        Try
            succ = sheet.SaveXml(xFile, schemaName)          'OK ?
            'SaveXml(xFile = Die XML-Datei, die erstellt werden soll , schemaFile?? = Die OPTIONALE Schemadatei , welche von der XML-Datei abgeleitet wird")
        Catch ex As Exception
            Return False
        End Try
        If (bShow And Not succ) Then
            Windows.Forms.MessageBox.Show("Fehler beim Speichern des aktuellen Blattes in die XML-Datei!" & vbCrLf & _
                                           xFile & vbCrLf & _
                                           schemaName, _
                                           "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        Return succ
    End Function
#End Region
#Region "SheetBreite_Hoch"
    ''' <summary>
    ''' Adds SingleSelect to the read-only row mode that RowMode_RO also returns.
    ''' </summary>
    Public Shared Function OpMode_Row_Locked() As FarPoint.Win.Spread.OperationMode
        Return FarPoint.Win.Spread.OperationMode.ReadOnly Or _
        FarPoint.Win.Spread.OperationMode.RowMode Or _
        FarPoint.Win.Spread.OperationMode.SingleSelect
    End Function
    ''' <summary>
    ''' wird für Scrollbar benötigt. Addiert zusatzwert. zusatzwert entspricht rahmen
    ''' </summary>
    Public Shared Sub SheetBreite(ByVal sheet As FarPoint.Win.Spread.SheetView, ByVal zusatz As Integer)
        ' Sums the width of every column and gives the owning control that total plus zusatz. For
        ' example, three columns of 80 with zusatz 20 give a width of 260. Only the columns
        ' counted by ColumnCount are summed, so zusatz has to cover everything else around them.
        Dim Summe As Integer = 0
        Dim ispalte As Integer = 0
        Try
            With sheet
                For ispalte = 0 To .ColumnCount - 1
                    Summe += .GetColumnWidth(ispalte)
                Next
                .FpSpread.Width = Summe + zusatz
            End With
        Catch ex As Exception
            isError.internal(0, "dll.fsTools.SheetBreite()", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same summing over row heights: 10 rows of 20 with zusatz 25 set the height to 225. Unlike
    ''' SheetBreite, an error here goes to a message box instead of isError.internal.
    ''' </summary>
    Public Shared Sub SheetHoch(ByVal sheet As FarPoint.Win.Spread.SheetView, ByVal zusatz As Integer)
        Dim Summe As Integer = 0
        Dim i As Integer = 0
        Try
            With sheet
                ' RowCount ..1 Row mehr
                For i = 0 To .RowCount - 1
                    Summe += .GetRowHeight(i)
                Next
                .FpSpread.Height = Summe + zusatz
            End With
        Catch ex As Exception
            MessageBox.Show("Internern Fehler: fsTools.SheetHoch().." & vbCrLf & ex.Message)

        End Try
    End Sub
#End Region
#Region "XLS-Files laden / save"
    ''' <summary>
    ''' Saves data only. A message box appears both on failure, with the exception text, and on
    ''' success; no flag suppresses either.
    ''' </summary>
    Public Shared Function saveXLS(ByVal xFile As String, ByRef fs As FarPoint.Win.Spread.FpSpread) As Boolean
        Dim succ As Boolean = False
        Dim ret As String = ""
        Try
            succ = fs.SaveExcel(xFile, FarPoint.Excel.ExcelSaveFlags.DataOnly)
        Catch ex As Exception
            succ = False
            ret = ex.Message
        End Try
        If Not succ Then
            Windows.Forms.MessageBox.Show("Fehler beim Speichern in die XLS-Datei!" & vbCrLf & _
                                           xFile & vbCrLf & _
                                           ret, _
                                           "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            MessageBox.Show("Das Spread wurde erfolgreich gespeichert unter .." & vbCrLf & xFile)
        End If
        Return succ
    End Function
    Public Shared Function saveTXT_tab(ByVal xFile As String, ByRef sheet As FarPoint.Win.Spread.SheetView) As Boolean
        Return saveTXT_tab(xFile, sheet, False)
    End Function
    ''' <summary>
    ''' Messages for success or failure appear only when bShow is True. The two-argument overload
    ''' passes False and stays silent.
    ''' </summary>
    Public Shared Function saveTXT_tab(ByVal xFile As String, ByRef sheet As FarPoint.Win.Spread.SheetView, ByVal bShow As Boolean) As Boolean
        Dim succ As Boolean = False
        Dim ret As String = ""
        Try
            succ = sheet.SaveTextFile(xFile, TextFileFlags.None)
        Catch ex As Exception
            succ = False
            ret = ex.Message
        End Try
        If bShow Then
            If Not succ Then
                Windows.Forms.MessageBox.Show("Fehler beim Speichern in die Text-Datei!" & vbCrLf & _
                                               xFile & vbCrLf & _
                                               ret, _
                                               "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show("Das Spread wurde erfolgreich gespeichert unter .." & vbCrLf & xFile)
            End If
        End If

        Return succ
    End Function
    Public Shared Function saveHTML(ByVal xFile As String, ByRef sheet As FarPoint.Win.Spread.SheetView) As Boolean
        Return saveHTML(xFile, sheet, False)
    End Function
    ''' <summary>
    ''' The result of SaveHtml is not used. Success is read from whether the file exists afterward,
    ''' so a file of that name left from earlier also yields True.
    ''' </summary>
    Public Shared Function saveHTML(ByVal xFile As String, ByRef sheet As FarPoint.Win.Spread.SheetView, ByVal bShow As Boolean) As Boolean
        Dim succ As Boolean = True
        Dim ret As String = ""
        Try
            sheet.SaveHtml(xFile)
            succ = File.Exists(xFile)
        Catch ex As Exception
            succ = False
            ret = ex.Message
        End Try
        If bShow Then
            If Not succ Then
                Windows.Forms.MessageBox.Show("Fehler beim Speichern in die HTML-Datei!" & vbCrLf & _
                                               xFile & vbCrLf & _
                                               ret, _
                                               "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show("Das Spread wurde erfolgreich gespeichert unter .." & vbCrLf & xFile)
            End If
        End If

        Return succ
    End Function
    ''' <summary>
    ''' Silent overload: it shows no success and no error message.
    ''' </summary>
    Public Shared Function savePDF(ByVal xFile As String, ByRef fs As FarPoint.Win.Spread.FpSpread) As Boolean
        Return savePDF(xFile, fs, False, False)
    End Function
    ''' <summary>
    ''' bShow controls only the success message; the error message is always switched on.
    ''' </summary>
    Public Shared Function savePDF(ByVal xFile As String, ByRef fs As FarPoint.Win.Spread.FpSpread, ByVal bShow As Boolean) As Boolean
        Return savePDF(xFile, fs, bShow, True)
    End Function
    ''' <summary>
    ''' Prints the active sheet to xFile as a PDF, centred both ways, through a new PrintInfo that
    ''' replaces the sheet's earlier print settings. As with HTML, success is judged by File.Exists
    ''' afterward. Exceptions go to isError.internal with 4 as the first argument; the MBox calls
    ''' then pass their numbers together with the path.
    ''' </summary>
    Public Shared Function savePDF(ByVal xFile As String, ByRef fs As FarPoint.Win.Spread.FpSpread, ByVal bShowOK As Boolean, ByVal bShowERR As Boolean) As Boolean
        Dim succ As Boolean = True
        Dim ret As String = ""
        Dim ssView As FarPoint.Win.Spread.SheetView
        ssView = fs.ActiveSheet
        Try
            Dim pi As New FarPoint.Win.Spread.PrintInfo()
            pi.PrintToPdf = True
            pi.PdfFileName = xFile
            pi.Centering = FarPoint.Win.Spread.Centering.Both
            ssView.PrintInfo = pi
            fs.PrintSheet(ssView)

            succ = File.Exists(xFile)
        Catch ex As Exception
            succ = False
            isError.internal(4, "dll.fsTools.savePdf()", ex)
        End Try
        If succ And bShowOK Then
            MBox.Info(70, xFile)
        End If
        If Not succ And bShowERR Then
            MBox.Fehler(182, xFile)
        End If
        Return succ
    End Function
#End Region
#Region "SheetSkin"
    ' auslagern, wenn Einstellung für IF-Abfrage benötigt wird
    Private Shared isXPStyle As Boolean = True
    ' Themernamen steht anhand der verwendung
    Private Shared SheetSkinName_MitXPStyle As String = "GALLALIA_XP1.skn"
    Private Shared SheetSkinName_OhneXPStyle As String = "GALLALIA_XP0.skn"
    ''' <summary>
    ''' The path is the Vorlage folder joined directly to the chosen file name, so Vorlage has to
    ''' end in a separator. Load or apply errors only show a MsgBox with the exception text.
    ''' </summary>
    Public Shared Sub LadeSheetSkin(ByVal Sheet As FarPoint.Win.Spread.SheetView)
        Dim Skin As String = ""
        Try
            Skin &= Pfade.progPfad.Vorlage
            Skin &= IIf(isXPStyle, SheetSkinName_MitXPStyle, SheetSkinName_OhneXPStyle)
            FarPoint.Win.Spread.SheetSkin.Load(Skin).Apply(Sheet)
        Catch ex As Exception
            MsgBox("fsTools.LadeSheetSkin()" & vbCrLf & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' A negative index keeps its sign in the name, so i = -1 inserts "_-1_".
    ''' </summary>
    Public Shared Sub LadeSheetSkin(ByVal Sheet As FarPoint.Win.Spread.SheetView, ByVal i As Integer)
        Dim Skin As String = ""
        Dim sn As String = ""
        Try
            sn = IIf(isXPStyle, SheetSkinName_MitXPStyle, SheetSkinName_OhneXPStyle)
            ' Puts the index after each underscore, e.g. i = 2 turns "GALLALIA_XP1.skn" into
            ' "GALLALIA_2_XP1.skn".
            sn = Replace(sn, "_", "_" & i.ToString & "_")
            Skin = Pfade.progPfad.Vorlage & sn
            FarPoint.Win.Spread.SheetSkin.Load(Skin).Apply(Sheet)
        Catch ex As Exception
            MsgBox("fsTools.LadeSheetSkin()" & vbCrLf & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Loads any skin path the caller gives. The existence check first turns a missing file into
    ''' its own message instead of an exception text.
    ''' </summary>
    Public Shared Sub LadeSheetSkinTest(ByVal datei As String, ByVal Sheet As FarPoint.Win.Spread.SheetView)
        Dim Skin As String = datei
        If Not File.Exists(datei) Then
            MsgBox("Skin-datei wurde nicht gefunden!" & vbCrLf & datei)
            Exit Sub
        End If
        Try
            FarPoint.Win.Spread.SheetSkin.Load(Skin).Apply(Sheet)
        Catch ex As Exception
            MsgBox("fsTools.LadeSheetSkin()" & vbCrLf & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' isXPStyle is Shared, so this choice applies to every later LadeSheetSkin call in the process
    ''' until it is set again.
    ''' </summary>
    Public Shared Sub setXPStyleWert(ByVal b As Boolean)
        isXPStyle = b
    End Sub
#End Region
#Region "Resizing not allowed"
    ''' <summary>
    ''' The flags are inverted: True means resizing is switched off. The one-argument overload locks
    ''' both rows and columns. Index -1 addresses all columns and all rows at once, and any
    ''' exception is ignored.
    ''' </summary>
    Public Shared Sub ResizeNotAllowed(ByRef sheet As FarPoint.Win.Spread.SheetView)
        ResizeNotAllowed(sheet, True, True)
    End Sub
    Public Shared Sub ResizeNotAllowed(ByRef sheet As FarPoint.Win.Spread.SheetView, ByVal bRow As Boolean, ByVal bCol As Boolean)
        Try
            With sheet
                .Columns(-1).Resizable = Not bCol
                .Rows(-1).Resizable = Not bRow
            End With
        Catch ex As Exception

        End Try
    End Sub
#End Region
#Region "VerticalScrollbar-Spezial"
    ''' <summary>
    ''' Applies the same button mask as setScrollBarVertical, but a failing cast or a missing spread
    ''' is ignored.
    ''' </summary>
    Public Shared Sub VerticalScrollBarSpezial(ByRef spread As FarPoint.Win.Spread.FpSpread)
        Try
            Dim sButtons As FarPoint.Win.Spread.ScrollBarButtons = (FarPoint.Win.Spread.ScrollBarButtons.SmallDecrement Or _
                                                                    FarPoint.Win.Spread.ScrollBarButtons.SmallIncrement Or _
                                                                    FarPoint.Win.Spread.ScrollBarButtons.BigIncrement Or _
                                                                    FarPoint.Win.Spread.ScrollBarButtons.BigDecrement)
            CType(spread.VerticalScrollBar, FpScrollBar).Buttons = sButtons
        Catch ex As Exception

        End Try
    End Sub
#End Region
#Region "Class für makeSheets"
    ''' <summary>
    ''' Rebuilds the sheet list of one spread and records in err_ how far it got, for later reading
    ''' through retFehler or retFehler_.
    ''' </summary>
    Public Class makeSheets
        Private spread_ As FarPoint.Win.Spread.FpSpread
        Private max_ As Integer = 0
        Private err_ As Integer = 0
        Private eTxt_ As String = ""
        ''' <summary>
        ''' A missing spread only triggers a warning and is still stored. Starte then fails at
        ''' Sheets.Clear, and the catch reports err_ 5.
        ''' </summary>
        Public Sub New(ByVal spread As FarPoint.Win.Spread.FpSpread, ByVal max As Integer)
            If IsNothing(spread) Then
                MsgBox("?wo ist das Spread ?")
            End If
            spread_ = spread
            max_ = max
        End Sub
        ''' <summary>
        ''' err_ marks progress: 5 before Clear, 6 after it, 50 + index while sheet index is being
        ''' added, and 0 only once every sheet is in. With max_ = 3, three empty sheets named
        ''' "&lt;0&gt;", "&lt;1&gt;" and "&lt;2&gt;" are added. With max_ of 0 or less, the loop is
        ''' skipped, the spread is left without sheets and True is returned.
        ''' </summary>
        Public Function Starte() As Boolean
            Dim isOK As Boolean = False
            Dim sheet As FarPoint.Win.Spread.SheetView
            Dim ispread As Integer
            Try
                err_ = 5
                spread_.Sheets.Clear()
                err_ = 6
                For ispread = 0 To max_ - 1
                    err_ = 50 + ispread
                    sheet = New FarPoint.Win.Spread.SheetView
                    With sheet
                        .RowCount = 0
                        .ColumnCount = 0
                        .Visible = True
                    End With
                    sheet.SheetName = "<" & ispread.ToString & ">"
                    spread_.Sheets.Add(sheet)
                Next
                err_ = 0
                isOK = True
            Catch ex As Exception
                isError.internal(0, "dll.fsTools.CLASS:makeSheets.Starte()", "err=" & err_.ToString, ex)
            End Try


            Return isOK
        End Function

        ''' <summary>
        ''' Returns True whenever err_ is nonzero. The error code 10 from setMaxRowCol keeps this
        ''' True until Starte runs again and resets err_ to 0.
        ''' </summary>
        Public Function retFehler_(ByRef err As Integer, ByRef txt As String) As Boolean
            err = err_
            txt = eTxt_
            Return Not (err = 0)
        End Function
        Public Sub retFehler(ByRef err As Integer, ByRef txt As String)
            err = err_
            txt = eTxt_
        End Sub
        ''' <summary>
        ''' An index at or above max_ sets err_ to 10 and changes nothing. A negative index passes
        ''' the check and goes straight to Sheets.Item, which this method does not guard.
        ''' </summary>
        Public Sub setMaxRowCol(ByVal rows As Integer, ByVal cols As Integer, ByVal index As Integer)
            If index >= max_ Then
                err_ = 10
                Exit Sub
            End If
            With spread_.Sheets.Item(index)
                .RowCount = rows
                .ColumnCount = cols
            End With

        End Sub
    End Class
#End Region

End Class
Public Class isPW___
    Friend pw As String = ""
    Friend isKey As String = ""
End Class
Public Class isTest
End Class
