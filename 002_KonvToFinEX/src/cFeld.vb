Imports FarPoint.Win.spread
Imports PelneLin
''' <summary>
''' Stores and reads header values in the first sheet of Form1.fs0, and reads alternative values
''' from the Adresse form's text boxes. All members share one sheet reference. Each access runs in a
''' Try block that passes any exception to isError.internal with a code: 1 for writes, 2 for sheet
''' reads and 3 for text box reads. After such a failure, a reader returns "?".
''' </summary>
Public Class cFeld

    ''' <summary>
    ''' Bound once, when the class is first used, to the first sheet of Form1.fs0. Column 1 holds
    ''' the values: row 1 ECR name, row 2 model, row 3 BoxID, row 4 EcrID.
    ''' </summary>
    Private Shared sheet As SheetView = Form1.fs0.Sheets(0)

    ''' <summary>
    ''' An instance method, unlike the shared reader of the same name, so setting the value requires
    ''' a cFeld object.
    ''' </summary>
    Public Sub ECR_Name(ByVal txt As String)

        Try
            ' This writes the same cell (row 1, column 1) that ECR_Name() reads, so a successful
            ' set is seen by the next get.
            sheet.SetText(1, 1, txt)
        Catch ex As Exception
            isError.internal(1, "cFeld.ECR_Name()", ex)
        End Try

    End Sub

    Public Shared Function ECR_Name() As String

        ' "?" is returned when reading the cell throws.
        Dim txt As String = "?"
        Try
            txt = sheet.GetText(1, 1)
        Catch ex As Exception
            isError.internal(2, "cFeld.ECR_Name(txt)", ex)
        End Try

        Return txt

    End Function

    Public Shared Function ECR_Name(ByVal id As Integer) As String

        Dim txt As String = "?"
        Try
            ' Only id 1 selects tb_Kasse1; every other value selects tb_Kasse2.
            txt = If(id = 1, Adresse.tb_Kasse1.Text, Adresse.tb_Kasse2.Text)
        Catch ex As Exception
            isError.internal(3, "cFeld.ECR_Name(id)", ex)
        End Try

        Return txt

    End Function

    Public Sub Modell_Name(ByVal txt As String)

        Try
            sheet.SetText(2, 1, txt)
        Catch ex As Exception
            isError.internal(1, "cFeld.Modell_Name()", ex)
        End Try

    End Sub

    Public Shared Function Modell_Name() As String

        Dim txt As String = "?"
        Try
            txt = sheet.GetText(2, 1)
        Catch ex As Exception
            isError.internal(2, "cFeld.Modell_Name(txt)", ex)
        End Try

        Return txt

    End Function

    ''' <summary>
    ''' The ausTextBox value is never read; it only tells this overload apart from the sheet reader,
    ''' so any integer returns tb_Modell's text.
    ''' </summary>
    Public Shared Function Modell_Name(ByVal ausTextBox As Integer) As String

        Dim txt As String = "?"
        Try
            txt = Adresse.tb_Modell.Text
        Catch ex As Exception
            isError.internal(3, "cFeld.Modell_Name(id)", ex)
        End Try

        Return txt

    End Function

    Public Shared Function BoxID() As String

        Dim txt As String = "?"
        Try
            txt = sheet.GetText(3, 1)
        Catch ex As Exception
            isError.internal(2, "cFeld.BoxID() >txt", ex)
        End Try

        Return txt

    End Function

    Public Shared Function EcrID() As String

        Dim txt As String = "?"
        Try
            ' Row 4 is read here, directly below the BoxID cell in row 3.
            txt = sheet.GetText(4, 1)
        Catch ex As Exception
            isError.internal(2, "cFeld.BoxID() >txt", ex)
        End Try

        Return txt

    End Function

End Class
