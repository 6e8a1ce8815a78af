''' <summary>
''' Holds the program's shared state as static fields: data paths, the current box and register
''' identifiers, date and time values, and one descriptor class per spreadsheet. Each descriptor
''' ties a sheet name, a sheet index, a status row, a file name and a P1/P2 pair to a SheetView
''' taken from a form's spread control in its shared initializer. cExport.Alles copies a
''' descriptor's values into copyDaten before each export. As a result, copyDaten carries the
''' parameters of whichever sheet is being processed at that moment.
''' </summary>
Public Class cDaten


    Public Class Pfad
        ''' <summary>
        ''' Built once from the startup folder; the trailing backslash lets file names be appended
        ''' by plain concatenation, as prog.Pfad.DatenRoot does with the same value.
        ''' </summary>
        Public Shared RootPfad As String = Application.StartupPath & "\Daten\"
        Public Shared BoxIDPfad As String = Nothing
        ''' <summary>
        ''' Relative folder name with a trailing separator, so it can be joined onto another path
        ''' without adding one.
        ''' </summary>
        Public Shared BackupPfad As String = "Backup\"
        Public Shared EjALL As String = Nothing
    End Class

    Public Class Datei
        Public Shared PdfLogFile As String = "logfile.pdf"
    End Class

    Public Shared isNeu As Boolean = False
    Public Shared BoxID As String = Nothing
    Public Shared SNR As String = Nothing
    Public Shared EcrID As String = Nothing

    Public Shared Datum1 As String = Nothing
    Public Shared Zeit1 As String = Nothing
    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so it can be concatenated or compared before
    ''' any file has been set.
    ''' </summary>
    Public Shared aktEjALLFile As String = ""
    Public Shared ohneMwst As String = "1"
    Public Shared KassenID As String = Nothing
    Public Shared ModellName As String = Nothing

End Class

Public Class cPC_EjALL
    Public Shared Sheetname As String = "PC-EjALL"
    Public Shared SheetID As Integer = 1
    ''' <summary>
    ''' The value 9 equals cDatumRow.PC_Row, and cECR_EjALL's 8 equals cDatumRow.ECR_Row; change
    ''' them together.
    ''' </summary>
    Public Shared showRowDatum As Integer = 9
    Public Shared showRowAnz As Integer = 22
    Public Shared Filename As String = "PC-EJALL.txt"
    ''' <summary>
    ''' Read from Form2's default instance when the shared fields are initialized; SheetID above
    ''' must keep the same index as Sheets(1) here.
    ''' </summary>
    Public Shared sheet As FarPoint.Win.Spread.SheetView = Form2.fs.Sheets(1)
End Class

Public Class cECR_EjALL
    Public Shared Sheetname As String = "ECR-EjALL"
    Public Shared SheetID As Integer = 0
    Public Shared showRowDatum As Integer = 8
    Public Shared showRowAnz As Integer = 13
    Public Shared Filename As String = "ECR-EJALL.txt"
    Public Shared sheet As FarPoint.Win.Spread.SheetView = Form2.fs.Sheets(0)
End Class

Public Class cECR_REG_Head
    ''' <summary>
    ''' Taken from FormOFD's spread, unlike the Form5 descriptors; SheetID 1 mirrors Sheets(1), as
    ''' cECR_REG_Data's 0 mirrors Sheets(0).
    ''' </summary>
    Public Shared sheet As FarPoint.Win.Spread.SheetView = FormOFD.fs.Sheets(1)
    Public Shared Sheetname As String = "BON-Kopf"
    Public Shared SheetID As Integer = 1
    ''' <summary>
    ''' Row in sheet 0 of Form1.fs0 whose column 2 cExport.showExport colors green or red after this
    ''' sheet's export. The nine descriptors exported by cExport.Alles use distinct rows between 14
    ''' and 24.
    ''' </summary>
    Public Shared showRowAnz As Integer = 14
    Public Shared Filename As String = "ECR-BON-Kopf.txt"
    ''' <summary>
    ''' cECR_REG_Head, cECR_REG_Data and cECR_REG_All carry the same P1/P2 pair. cECR_Pgm and
    ''' cPC_Pgm share another pair, as do cECR_FF and cPC_FF.
    ''' </summary>
    Public Shared P1 As String = "50"
    Public Shared P2 As String = "7F"
End Class
Public Class cECR_REG_Data
    Public Shared sheet As FarPoint.Win.Spread.SheetView = FormOFD.fs.Sheets(0)
    Public Shared Sheetname As String = "BON-Pos"
    Public Shared SheetID As Integer = 0
    Public Shared showRowAnz As Integer = 15
    Public Shared Filename As String = "ECR-BON_Pos.txt"
    Public Shared P1 As String = "50"
    Public Shared P2 As String = "7F"
End Class

Public Class cECR_REG_All
    ''' <summary>
    ''' Form5's spread holds sheets 0 to 6, each bound by exactly one descriptor in this file whose
    ''' SheetID equals that index.
    ''' </summary>
    Public Shared sheet As FarPoint.Win.Spread.SheetView = Form5.fs.Sheets(0)
    Public Shared Sheetname As String = "ECR-BonAll"
    Public Shared SheetID As Integer = 0
    Public Shared showRowAnz As Integer = 20
    Public Shared Filename As String = "ECR-BON_ALL.txt"
    Public Shared P1 As String = "50"
    Public Shared P2 As String = "7F"
End Class

Public Class cECR_Pgm
    Public Shared sheet As FarPoint.Win.Spread.SheetView = Form5.fs.Sheets(1)
    Public Shared Sheetname As String = "ECR-Pgm"
    Public Shared SheetID As Integer = 1
    Public Shared showRowAnz As Integer = 16
    Public Shared Filename As String = "ECR-Pgm.txt"
    Public Shared P1 As String = "01"
    Public Shared P2 As String = "4F"
End Class

Public Class cECR_Report
    Public Shared sheet As FarPoint.Win.Spread.SheetView = Form5.fs.Sheets(2)
    Public Shared Sheetname As String = "Bericht"
    Public Shared SheetID As Integer = 2
    Public Shared showRowAnz As Integer = 17
    Public Shared Filename As String = "ECR-REP.txt"
    Public Shared P1 As String = "80"
    Public Shared P2 As String = "AF"
End Class

Public Class cECR_Bon
    Public Shared sheet As FarPoint.Win.Spread.SheetView = Form5.fs.Sheets(3)
    Public Shared Sheetname As String = "Bon#"
    Public Shared SheetID As Integer = 3
    Public Shared showRowAnz As Integer = 18
    Public Shared Filename As String = "ECR-BON.txt"
    Public Shared P1 As String = "FF"
    Public Shared P2 As String = "FF"
End Class

Public Class cECR_FF
    Public Shared sheet As FarPoint.Win.Spread.SheetView = Form5.fs.Sheets(4)
    Public Shared Sheetname As String = "ECR-FF"
    Public Shared SheetID As Integer = 4
    Public Shared showRowAnz As Integer = 19
    Public Shared Filename As String = "ECR-FF.txt"
    Public Shared P1 As String = "F0"
    Public Shared P2 As String = "FF"
End Class

Public Class cPC_Pgm
    Public Shared sheet As FarPoint.Win.Spread.SheetView = Form5.fs.Sheets(5)
    Public Shared Sheetname As String = "PC-Pgm"
    Public Shared SheetID As Integer = 5
    Public Shared showRowAnz As Integer = 23
    Public Shared Filename As String = "PC-Pgm.txt"
    Public Shared P1 As String = "01"
    Public Shared P2 As String = "4F"
End Class

Public Class cPC_FF
    Public Shared sheet As FarPoint.Win.Spread.SheetView = Form5.fs.Sheets(6)
    Public Shared Sheetname As String = "PC-FF"
    Public Shared SheetID As Integer = 6
    Public Shared showRowAnz As Integer = 24
    Public Shared Filename As String = "PC-FF.txt"
    Public Shared P1 As String = "F0"
    Public Shared P2 As String = "FF"
End Class

''' <summary>
''' Date rows per source: PC_Row and ECR_Row repeat showRowDatum of cPC_EjALL and cECR_EjALL.
''' </summary>
Public Class cDatumRow
    Public Shared PC_Row As Integer = 9
    Public Shared ECR_Row As Integer = 8
    Public Shared Filter_Row As Integer = 10
End Class

''' <summary>
''' Shared hand-off area. The caller fills the target sheet, its name, file name and status row
''' before calling cClass.exportSheet, and the values stay until the next caller overwrites them.
''' </summary>
Public Class copyDaten
    Public Shared vonSheet As FarPoint.Win.Spread.SheetView = Nothing
    Public Shared nachSheet As FarPoint.Win.Spread.SheetView = Nothing
    Public Shared nachSheetName As String = ""
    Public Shared nachSheetIndex As Integer = 0    'nicht verwendet, Suche mittels Sheetid
    ''' <summary>
    ''' Starts at -1, which is no valid sheet row index.
    ''' </summary>
    Public Shared vonRow As Integer = -1
    Public Shared bisDatum As String = ""
    Public Shared vonP1 As String = ""
    Public Shared bisP1 As String = ""
    Public Shared BonSheet As Boolean = False
    Public Shared showRow As Integer = 0
    Public Shared FileName As String = ""
End Class
