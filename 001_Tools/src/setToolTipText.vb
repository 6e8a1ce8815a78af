' Attaches a balloon tooltip with fixed colors and timings to a control. The shared setToolTip
' creates an instance and calls set, which builds a new ToolTip component on every call and
' reports errors in a message box.
Imports System.Drawing
Imports System.Windows.Forms

Public Class setToolTipText
    Shared Sub setToolTip(ByVal o As Object, ByVal txt As String)
        Dim a As New setToolTipText
        a.set(o, txt)
    End Sub

    Sub [set](ByVal o As Object, ByVal txt As String)
        Dim ToolTip1 As New System.Windows.Forms.ToolTip()
        ' Set up the ToolTip text for the Object.
        Try
            With ToolTip1

                .UseFading = True
                .ShowAlways = True

                ' The delays are in milliseconds: the tip appears after 1 s, hides after 3 s, and
                ' takes 0.5 s when the pointer moves between controls.
                .AutoPopDelay = 3000
                .InitialDelay = 1000
                .ReshowDelay = 500
                .UseAnimation = True


                .BackColor = Color.AliceBlue
                .ForeColor = Color.Red
                .IsBalloon = True
                .ToolTipIcon = ToolTipIcon.None
                .OwnerDraw = False
                .ToolTipTitle = ""

                .SetToolTip(o, txt)
            End With

        Catch ex As Exception
            MsgBox("Tools.DLL > subKlassen.setToolTipText.set()" & vbNewLine & ex.Message)
        End Try

    End Sub
End Class
