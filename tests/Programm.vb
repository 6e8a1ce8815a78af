Imports System.IO
Imports System.Text

''' <summary>
''' The program as a user has it: the main window started once (its start checks and switches
''' run), and a small journal written in the register's format.
''' </summary>
Friend Module Programm
    Friend ReadOnly Property Haupt As KonvToFinEX.Form1
        Get
            Dim f As KonvToFinEX.Form1 = KonvToFinEX.My.MyProject.Forms.Form1
            If Not f.Visible Then
                Using New Boxen
                    f.Show()
                End Using
            End If
            Return f
        End Get
    End Property

    ''' <summary>
    ''' One record: P1 and P2 bytes, the fields separated by tabs, a 0 byte.
    ''' </summary>
    Private Function Satz(ByVal p1 As Byte, ByVal p2 As Byte, ByVal ParamArray felder() As String) As Byte()
        Return {p1, p2}.Concat(Encoding.ASCII.GetBytes(String.Join(vbTab, felder))).Concat({CByte(0)}).ToArray
    End Function

    ''' <summary>
    ''' A journal of register model 06, box BOX000000000001 (or of model 08 without a box, whose
    ''' header holds the ECR id first): the header (FF F1), a receipt of
    ''' 01.12.2026 (51FF) with one line (5102), a cancelled line (5105), a VAT line (5107), a payment
    ''' (510F), a card payment (51F3) and an unknown code (5199), a program record (0105) and a report (8001); with
    ''' dreiTage also a receipt with one line on each of 02.12.2026 and 03.12.2026.
    ''' </summary>
    Friend Function Journal(ByVal ordner As String, Optional ByVal ohneBox As Boolean = False, Optional ByVal dreiTage As Boolean = False) As String
        Dim datei As String = Path.Combine(ordner, "EjALL.dat")
        Dim b As New List(Of Byte)
        If ohneBox Then
            b.AddRange(Satz(&HFF, &HF1, "20261201", "1200", "08ECR00000000001", "", "", "", ""))
        Else
            b.AddRange(Satz(&HFF, &HF1, "20261201", "1200", "BOX000000000001X", "06ECR00000000001"))
        End If
        b.AddRange(Satz(&H51, &HFF, "20261201", "1230", "0001", "01", "07", "", "S"))
        b.AddRange(Satz(&H51, &H2, "4711", "Brot", "1", "2,50", "2,50", "1", "S"))
        b.AddRange(Satz(&H51, &H5, "4712", "Milch", "1", "1,00", "1,00", "2", "S"))
        b.AddRange(Satz(&H51, &H7, "1", "", "0,40", "2,50", "19,000", "", "S"))
        b.AddRange(Satz(&H51, &HF, "", "BAR", "2,50", "", "", "", "S"))
        b.AddRange(Satz(&H51, &HF3, "", "KARTE", "", "", "5,00", "", "S"))
        b.AddRange(Satz(&H51, &H99, "unbekannt", "", "", "", "", "", "S"))
        b.AddRange(Satz(&H1, &H5, "20261201", "PGM", "", "", "", "", ""))
        b.AddRange(Satz(&H80, &H1, "20261201", "Z-Bericht", "", "", "", "", ""))
        For Each tag As String In If(dreiTage, {"02", "03"}, {})
            b.AddRange(Satz(&H51, &HFF, "202612" & tag, "1230", "00" & tag, "01", "07", "", "S"))
            b.AddRange(Satz(&H51, &H2, "4711", "Brot", "1", "2,50", "2,50", "1", "S"))
        Next
        File.WriteAllBytes(datei, b.ToArray)
        Return datei
    End Function

    ''' <summary>
    ''' Reads the journal as the main window's read button does, for a box register (or one without
    ''' a box) in file mode,
    ''' into the given or a new data root.
    ''' </summary>
    Friend Function Einlesen(Optional ByVal root As String = Nothing, Optional ByVal ohneBox As Boolean = False, Optional ByVal dreiTage As Boolean = False) As String
        Dim f As KonvToFinEX.Form1 = Haupt
        If root Is Nothing Then root = NeuerOrdner("daten")
        KonvToFinEX.cProg.Pfad.DatenRoot = root & "\"
        KonvToFinEX.cProg.Schalter.fromEJ_File = True
        KonvToFinEX.cProg.Kasse.fromEjALL_File = Journal(NeuerOrdner("karte"), ohneBox, dreiTage)
        f.cb_Kasse.SelectedIndex = If(ohneBox, 1, 0)
        Using New Boxen
            f.btn_Einlesen.PerformClick()
        End Using
        Return root
    End Function
End Module
