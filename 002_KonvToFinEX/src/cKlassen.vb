''' <summary>
''' Keeps program-wide settings in shared fields of prog: auto-load and mode switches, load-state
''' flags, the EjAll file name, VAT list state, the list of register models and fixed file names.
''' cKlassen itself is empty.
''' </summary>
Public Class cKlassen

End Class

Public Class prog
    Public Shared autoLaden_PC_EjALL As Boolean = True
    Public Shared autoLaden_ECR_EjALL As Boolean = True
    Public Shared disableNachLaden As Boolean = True

    Public Shared EjALL_PC_geladen As Boolean = False
    Public Shared EjALL_ECR_geladen As Boolean = False
    Public Shared TestModus As Boolean = False
    Public Shared TraceModus As Boolean = False
    Public Shared EJFileName As String = "EjAll.dat"
    Public Shared EJFileNameALL As String = ""
    Public Shared mwstListe As Integer = 0
    Public Shared mwstListeOK As Boolean = False

    Public Shared xpStyle As Boolean = Application.RenderWithVisualStyles
    Public Shared KassenListe As New List(Of cEjALL.ModellStruktur)
    Public Class Pfad
        Public Shared DatenRoot As String = Application.StartupPath & "\Daten\"
    End Class
    ''' <summary>
    ''' Template files that cExport.Alles copies from the Ini folder into the export folder.
    ''' </summary>
    Public Class OFD
        Public Shared IndexFile As String = "index.xml"
        Public Shared dtdFile As String = "gdpdu-01-08-2002.dtd"
        Public Shared p1p2TextFile As String = "p1p2Text.txt"
    End Class
    Public Class Datei
        ''' <summary>
        ''' Built from cProg.Pfad.Ini when prog.Datei's shared fields are initialized, so later
        ''' changes to that path do not reach this value.
        ''' </summary>
        Public Shared KassenID As String = cProg.Pfad.Ini & "KassenID.txt"
    End Class
    Public Class ModellListe_Pos
        Public Property ID As String
        Public Property Modell As String
    End Class
End Class
