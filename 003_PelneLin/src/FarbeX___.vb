''' <summary>
''' When the form loads, it stores the first sheet of the spread fs in the shared isFs field and
''' then shows itself.
''' </summary>
Public Class FarbeX___

    Private Shared mitFarbe As Boolean = False

    Private Shared isFs As FarPoint.Win.Spread.SheetView

    Private Sub Farbe_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        isFs = fs.Sheets.Item(0)

        Me.Show()


    End Sub

    Public Sub Start()



    End Sub

    Public Shared Sub Farbe_Init__()

        With isFs
        End With

    End Sub

End Class
