' Helpers for FarPoint Spread grids. Skin loads a .skn skin file from a template folder and
' applies it to a sheet, choosing the file by whether visual styles are on. setDateiPfad must be
' given an existing folder first, or LadeSheetSkin does nothing; the folder and file name are
' joined directly, so the folder needs a trailing backslash, which [String].RightBS adds. The
' other helpers set scroll bar buttons and add up column widths.
Imports FarPoint.Win.Spread
Imports System.IO
Imports System.Windows.Forms

Public Class Spread

    Public Class Skin
        Private Shared VorlagenPfad As String = ""
        ''' <summary>
        ''' Starts from the application's visual-style setting; isXPStyle can override it.
        ''' </summary>
        Private Shared bXPStyle As Boolean = Application.RenderWithVisualStyles
        Private Shared SheetSkinName_Mit_XPStyle As String = "GALLALIA_XP1.skn"
        Private Shared SheetSkinName_OhneXPStyle As String = "GALLALIA_XP0.skn"
        Public Shared Sub isXPStyle(ByVal ja As Boolean)
            Try
                bXPStyle = ja
            Catch ex As Exception

            End Try
        End Sub

        Public Shared Sub setDateiPfad(ByVal pfad As String)
            VorlagenPfad = pfad
            ' A folder that does not exist clears the path, which turns skin loading off.
            If Directory.Exists(VorlagenPfad) = False Then VorlagenPfad = ""
        End Sub
        Public Shared Sub LadeSheetSkin(ByVal Sheet As SheetView)
            Dim DateiName As String = ""

            If String.IsNullOrEmpty(VorlagenPfad) Then
                Exit Sub
            End If
            Try

                DateiName &= VorlagenPfad
                DateiName &= IIf(bXPStyle, SheetSkinName_Mit_XPStyle, SheetSkinName_OhneXPStyle)
                ' Errors while loading or applying the skin are swallowed without notice.
                FarPoint.Win.Spread.SheetSkin.Load(DateiName).Apply(Sheet)
            Catch ex As Exception
            End Try
        End Sub
        Public Shared Sub LadeSheetSkin(ByVal Sheet As SheetView, ByVal i As Integer)
            Dim DateiName As String = ""
            Dim s As String = ""

            If String.IsNullOrEmpty(VorlagenPfad) Then
                Exit Sub
            End If
            Try
                s = IIf(bXPStyle, SheetSkinName_Mit_XPStyle, SheetSkinName_OhneXPStyle)
                ' i is inserted after every underscore: with i = 2, "GALLALIA_XP1.skn" becomes
                ' "GALLALIA_2_XP1.skn".
                s = Replace(s, "_", "_" & i.ToString & "_")
                DateiName = VorlagenPfad & s
                FarPoint.Win.Spread.SheetSkin.Load(DateiName).Apply(Sheet)
            Catch ex As Exception
            End Try
        End Sub

    End Class

    Public Enum ScrollBarRichtung
        vertikal
        horizontal
    End Enum
    Public Shared Sub ScrollBarSpezial(ByRef spread As FarPoint.Win.Spread.FpSpread, ByVal scr As ScrollBarRichtung)
        Try
            ' The flags are combined with Or, so the back, next, page-back and page-next buttons
            ' are all shown.
            Dim bu As FarPoint.Win.Spread.ScrollBarButtons = (ScrollBarButtons.Back1Button Or ScrollBarButtons.Next1Button _
                                                              Or ScrollBarButtons.BackPageButton Or ScrollBarButtons.NextPageButton)

            If scr = ScrollBarRichtung.vertikal Then
                spread.VerticalScrollBar.Buttons = bu
            Else
                spread.HorizontalScrollBar.Buttons = bu
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Adds the widths of all columns and then zusatz; three columns of 60 with zusatz 20 give 200.
    ''' </summary>
    Public Shared Function maxBreite(ByVal sheet As FarPoint.Win.Spread.SheetView, ByVal zusatz As Integer) As Integer
        Dim br As Integer = 0
        Dim spc As Integer = 0
        With sheet
            For spc = 0 To .ColumnCount - 1
                br += .Columns(spc).Width
            Next
        End With

        Return br + zusatz
    End Function
End Class
