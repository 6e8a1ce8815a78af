' Holds shared settings and helpers for FarPoint Spread sheets: exporting a sheet to PDF, applying
' skin files and locking row and column resizing. setVorlagenPfad and isXPStyle have to be called
' before LadeSheetSkin, which picks the skin file name from the XP flag and prefixes it with that
' folder.
Imports FarPoint.Win.Spread
Imports PelneLin
Public Class fsTools

    ''' <summary>
    ''' Empty means no valid template folder, and both LadeSheetSkin overloads then do nothing.
    ''' </summary>
    Private Shared VorlagenPfad As String = ""
    Private Shared bXPStyle As Boolean = False
    Private Shared SheetSkinName_MitXPStyle As String = "SAM4S_XP1.skn"
    Private Shared SheetSkinName_OhneXPStyle As String = "SAM4S_XP0.skn"

    Public Shared Sub isXPStyle(ByVal ja As Boolean)
        Try
            bXPStyle = ja
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Success is judged only by the PDF existing after printing; the two flags decide whether
    ''' success or failure is shown to the user.
    ''' </summary>
    Public Shared Function savePDF(ByVal xFile As String, ByRef fs As FpSpread,
                                    ByVal sheetID As Integer, ByVal bShowOK As Boolean, ByVal bShowERR As Boolean) As Boolean

        Dim ret As Boolean = True

        ' Removing any old file first keeps a leftover PDF from being taken as proof that this
        ' print worked; a failed delete is ignored.
        Try
            System.IO.File.Delete(xFile)
        Catch ex As Exception
        End Try

        Try
            Dim prInfo As New PrintInfo()
            prInfo.PrintToPdf = True
            prInfo.PdfFileName = xFile
            prInfo.Centering = Centering.Both
            fs.Sheets(sheetID).PrintInfo = prInfo

            fs.PrintSheet(sheetID)
            ret = IO.File.Exists(xFile)
        Catch ex As Exception
            ret = False
            isError.internal(4, "cKlassen:fsTools.savePdf()", ex)
        End Try

        If ret And bShowOK Then
            cMBox.Info(70, xFile)
        End If

        If ret = False And bShowERR Then
            cMBox.Fehler(182, xFile)
        End If

        Return ret

    End Function

    Public Shared Sub setVorlagenPfad(ByVal pfad As String)
        VorlagenPfad = pfad
        ' The path is joined directly to the skin file name, so it has to end with a separator.
        If IO.Directory.Exists(VorlagenPfad) = False Then VorlagenPfad = ""
    End Sub

    Public Shared Sub LadeSheetSkin(ByVal Sheet As SheetView)

        Dim p As String = ""
        If String.IsNullOrEmpty(VorlagenPfad) Then
            Exit Sub
        End If

        Try
            p &= VorlagenPfad
            p &= If(bXPStyle, SheetSkinName_MitXPStyle, SheetSkinName_OhneXPStyle)
            SheetSkin.Load(p).Apply(Sheet)
        Catch ex As Exception
            isError.internal(1, "cKlassen.fsTools.LadeSheetSkin()", ex)
        End Try


    End Sub

    Public Shared Sub LadeSheetSkin(ByVal Sheet As SheetView, ByVal i As Integer)

        Dim p As String = ""
        Dim s As String = ""
        If String.IsNullOrEmpty(VorlagenPfad) Then
            Exit Sub
        End If

        Try
            p = If(bXPStyle, SheetSkinName_MitXPStyle, SheetSkinName_OhneXPStyle)
            ' Inserts the number after the underscore, e.g. i = 2 turns SAM4S_XP1.skn into
            ' SAM4S_2_XP1.skn.
            s = Replace(p, "_", "_" & i.ToString & "_")
            p = VorlagenPfad & s
            SheetSkin.Load(p).Apply(Sheet)
        Catch ex As Exception
            isError.internal(2, "cKlassen.fsTools.LadeSheetSkin()", ex)
        End Try

    End Sub

    Public Shared Sub ResizeNotAllowed(ByRef sheet As SheetView)
        ResizeNotAllowed(sheet, True, True)
    End Sub

    Public Shared Sub ResizeNotAllowed(ByRef sheet As SheetView, ByVal bRow As Boolean, ByVal bCol As Boolean)
        Try
            With sheet
                ' Index -1 addresses all columns or rows; True in a flag switches resizing off for
                ' that direction.
                .Columns(-1).Resizable = Not bCol
                .Rows(-1).Resizable = Not bRow
            End With
        Catch ex As Exception

        End Try
    End Sub


End Class
