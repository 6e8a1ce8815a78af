' Shared helpers that keep no instance state: directory and file queries, a date/time splitter,
' character counters, size limits for forms and balloon tooltips. The file listing methods
' normalize the folder with RightBS, replace an empty pattern with *.* and call
' DirectoryInfo.GetFiles. ListFilesToSheet combines GetFiles with ret_Date_Time to fill one
' FarPoint Spread row per file. The numeric setToolTip overload fetches its text from MBox and
' passes it to the string overload, which reuses one static ToolTip.
Imports FarPoint.Win

Public Class Tools

    ''' <summary>
    ''' Returns the ToString of the most recently created subfolder of Pfad in LastPfad. An
    ''' IOException, which includes a missing folder, leaves LastPfad unchanged and returns False.
    ''' Any other exception, such as indexing an empty list when Pfad has no subfolders, sets
    ''' LastPfad to "" and still returns True.
    ''' </summary>
    Public Shared Function retPfad__(ByVal Pfad As String, ByRef LastPfad As String) As Boolean
        Dim nRet As Boolean = False
        Dim info As New System.IO.DirectoryInfo(Pfad)
        Dim dirs As String
        Try
            dirs = (From fi As System.IO.DirectoryInfo In info.GetDirectories() Order By fi.CreationTime Descending).ToList()(0).ToString
            LastPfad = dirs
            nRet = True
        Catch ex As System.IO.IOException
        Catch ex As Exception
            LastPfad = ""
            nRet = True
        End Try
        Return nRet
    End Function

    ''' <summary>
    ''' Splits the culture-formatted ToString of dt at spaces: the first part becomes datum, and the
    ''' second is cut to 5 characters, so "14:32:07" gives "14:32". Any further part is dropped.
    ''' With no second part the exception is swallowed and both outputs keep their previous values.
    ''' </summary>
    Public Shared Sub ret_Date_Time(ByVal dt As DateTime, ByRef datum As String, ByRef zeit As String)
        Try
            Dim retStr As String = dt.ToString
            Dim Inf As String() = Split(retStr, " ")
            datum = Inf(0)
            zeit = IIf(Inf(1).Length > 5, Mid(Inf(1), 1, 5), Inf(1))
        Catch ex As Exception
        End Try
    End Sub

    Public Shared Function ListFilesToSheet(ByVal Pfad As String, ByVal Muster As String, sheet As Spread.SheetView, ByVal colN As Integer, ByVal colD As Integer, ByVal colZ As Integer) As Boolean
        Dim retBool As Boolean = False
        Dim i As Integer = 0
        Dim Datum As String
        Dim r As System.IO.FileInfo()
        Muster = IIf(Muster = "", "*.*", Muster)
        Pfad = RightBS(Pfad)
        Datum = ""
        Dim Zeit As String = ""
        Dim parentinfo As New System.IO.DirectoryInfo(Pfad)
        r = Nothing
        ' GetFiles runs outside the Try, so a missing or unreadable folder throws to the caller
        ' instead of being reported through isError.internal.
        r = parentinfo.GetFiles(Muster)
        Try
            With sheet
                ' The sheet is only enlarged, never shrunk, so rows beyond the file count keep
                ' their old contents.
                If (.RowCount < r.Count) Then
                    .RowCount = r.Count
                End If
                For i = 0 To r.GetUpperBound(0)
                    .SetText(i, colN, r(i).Name)
                    ' Datum and Zeit persist across iterations, so if ret_Date_Time fails for a
                    ' file, that row gets the previous file's values; a negative colD or colZ
                    ' skips that column.
                    ret_Date_Time(r(i).LastWriteTime, Datum, Zeit)
                    If colD >= 0 Then
                        .SetText(i, colD, Datum)
                    End If
                    If colZ >= 0 Then
                        .SetValue(i, colZ, Zeit)
                    End If
                Next
            End With
            retBool = True
        Catch ex As Exception
            isError.internal(11, "Tools.ListFilesToSheet()", ex)
        End Try
        Return retBool
    End Function

    ''' <summary>
    ''' Counts by the length lost when every occurrence is removed, so a multi-character Zeichen
    ''' counts characters: "abab" with "ab" gives 4 - 0 = 4.
    ''' </summary>
    Public Shared Function AnzahlZeichen(ByVal txt As String, ByVal Zeichen As String) As Integer
        Dim l1 As Integer = Len(txt)
        Dim l2 As Integer = Len(Replace(txt, Zeichen, ""))
        Return l1 - l2
    End Function

    Public Shared Function AnzahlFiles(ByVal Pfad As String, ByVal Muster As String) As Integer
        'gibt Dateien Anzahl des Musters innerhalb des zu übergebenen Pfades zurück
        Dim r As System.IO.FileInfo()
        Dim Anzahl As Integer = 0
        Muster = IIf(Muster = "", "*.*", Muster)
        Pfad = RightBS(Pfad)
        Dim parentinfo As New System.IO.DirectoryInfo(Pfad)
        r = Nothing
        ' Exit Function returns the Integer default 0 for a missing folder.
        If (Not parentinfo.Exists) Then
            Exit Function
        End If
        r = parentinfo.GetFiles(Muster)
        Anzahl = r.Count

        Return Anzahl
    End Function

    Public Shared Function retFilesinPfad(ByVal Pfad As String, ByVal Muster As String) As String()
        Return retFilesinPfad(Pfad, Muster, True)
    End Function
    Public Shared Function retFilesinPfad(ByVal Pfad As String, ByVal Muster As String, ByVal alsFullName As Boolean) As String()
        Dim r As System.IO.FileInfo() = New System.IO.FileInfo() {}
        Dim fs As String() = New String() {}
        Muster = IIf(Muster = "", "*.*", Muster)
        Pfad = RightBS(Pfad)
        Dim parentinfo As New System.IO.DirectoryInfo(Pfad)
        If (Not parentinfo.Exists) Then
            Return fs
        End If

        r = parentinfo.GetFiles(Muster)
        ' With no files this is ReDim fs(-1), an empty array, so callers can loop without a check.
        ReDim fs(r.Count - 1)
        For i = 0 To r.Count - 1
            If alsFullName Then
                fs(i) = r(i).FullName
            Else
                fs(i) = r(i).Name
            End If
        Next

        Return fs
    End Function

    Public Shared Function RightBS(ByVal txt As String) As String
        ' "C:\data" becomes "C:\data\", while "C:\data\" is returned unchanged.
        txt = txt & IIf(txt.EndsWith("\"), "", "\")
        Return txt
    End Function

    Public Shared Function countChar(ByVal txt As String, ByVal z As String) As Integer ' Summe der Zeichen in z in txt bestimmen
        Dim summe As Integer = 0
        Dim all As Integer = 0
        For all = 1 To txt.Length
            ' Compares one character at a time, so a z longer than one character never matches and
            ' the result is 0, unlike AnzahlZeichen.
            If Mid(txt, all, 1) = z Then
                summe = summe + 1
            End If
        Next
        Return summe
    End Function

#Region "Tolls f Formatierungen "

    Public Shared Sub FormBreiteFix(ByRef f As Form, ByVal minHoch As Integer)
        Dim maxHoch As Integer = SystemInformation.WorkingArea.Height
        FormBreiteFix(f, minHoch, maxHoch)
    End Sub

    ''' <summary>
    ''' Locks the width to the current width and allows heights from minHoch up to maxHoch, which is
    ''' capped at the working area height.
    ''' </summary>
    Public Shared Sub FormBreiteFix(ByRef f As Form, ByVal minHoch As Integer, ByVal maxHoch As Integer)
        If maxHoch > SystemInformation.WorkingArea.Height Then
            maxHoch = SystemInformation.WorkingArea.Height
        End If
        Dim myMax As New System.Drawing.Size
        Dim myMin As New System.Drawing.Size
        myMin.Height = minHoch
        myMin.Width = f.Width
        myMax.Width = f.Width
        myMax.Height = maxHoch
        f.MinimumSize = myMin
        f.MaximumSize = myMax
    End Sub

    ''' <summary>
    ''' In WinForms a 0 x 0 Size means no limit, so this overload and FormFixWeg both remove the
    ''' constraints set by the other helpers.
    ''' </summary>
    Public Shared Sub FormBreiteFix(ByRef f As Form)
        Dim myMax As New System.Drawing.Size
        Dim myMin As New System.Drawing.Size
        myMin.Height = 0
        myMin.Width = 0
        myMax.Width = 0
        myMax.Height = 0
        f.MinimumSize = myMin
        f.MaximumSize = myMax
    End Sub

    Public Shared Sub FormFixWeg(ByRef f As Form)
        Dim myMax As New System.Drawing.Size
        Dim myMin As New System.Drawing.Size
        myMin.Height = 0
        myMin.Width = 0
        myMax.Height = 0
        myMax.Width = 0
        f.MinimumSize = myMin
        f.MaximumSize = myMax
    End Sub

    Public Shared Sub FormHoeheFix(ByRef f As Form, ByVal minBreite As Integer)
        Dim maxBreite As Integer = SystemInformation.WorkingArea.Width
        FormHoeheFix(f, minBreite, maxBreite)
    End Sub

    ''' <summary>
    ''' Mirrors FormBreiteFix: the height is locked to the current height, and the width may range
    ''' from minBreite to maxBreite, which is capped at the working area width.
    ''' </summary>
    Public Shared Sub FormHoeheFix(ByRef f As Form, ByVal minBreite As Integer, ByVal maxBreite As Integer)
        If maxBreite > SystemInformation.WorkingArea.Width Then
            maxBreite = SystemInformation.WorkingArea.Width
        End If
        Dim myMax As New System.Drawing.Size
        Dim myMin As New System.Drawing.Size
        myMin.Height = f.Height
        myMin.Width = minBreite
        myMax.Height = f.Height
        myMax.Width = maxBreite
        f.MinimumSize = myMin
        f.MaximumSize = myMax
    End Sub

#End Region

#Region "ToolTip"
    Public Shared Sub setToolTip(ByVal o As Object, ByVal id As Integer)
        Dim txt As String = ""
        Try
            txt = MBox.retToolTipText(id)
            ' A | in the stored text marks a line break in the tooltip.
            txt = Replace(txt, "|", vbNewLine)
            setToolTip(o, txt)
        Catch ex As Exception
            isError.internal(0, "dll.Tools.setToolTip()", ex)
        End Try
    End Sub

    ''' <summary>
    ''' One ToolTip serves every call. It appears after 1 s and stays for 3 s.
    ''' </summary>
    Public Shared Sub setToolTip(ByVal o As Object, ByVal txt As String)
        ' Static keeps one ToolTip for the whole application. Its properties are reapplied on each
        ' call, and o must be a Control at run time for SetToolTip to accept it.
        Static toolTipX As New ToolTip()
        With toolTipX
            .ShowAlways = True
            .AutoPopDelay = 3000
            .InitialDelay = 1000
            .ReshowDelay = 500
            .UseAnimation = True
            .BackColor = System.Drawing.Color.AliceBlue
            .ForeColor = Color.Red
            .IsBalloon = True
            .ToolTipIcon = ToolTipIcon.Info
            .SetToolTip(o, txt)
            .OwnerDraw = False
            .ToolTipTitle = ""
        End With

    End Sub

#End Region

End Class
