Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  The form icons, blank placeholders shipped as embedded .ico files (Resources\).
    '''</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private Function Icon(ByVal name As String) As Global.System.Drawing.Icon
            Using s As Global.System.IO.Stream = GetType(Resources).Assembly.GetManifestResourceStream("KonvToFinEX." & name & ".ico")
                Return New Global.System.Drawing.Icon(s)
            End Using
        End Function

        Friend ReadOnly Property plusBox_ecklogo() As Global.System.Drawing.Icon
            Get
                Return Icon("plusBox_ecklogo")
            End Get
        End Property

        Friend ReadOnly Property torriMex_ecklogo() As Global.System.Drawing.Icon
            Get
                Return Icon("torriMex_ecklogo")
            End Get
        End Property
    End Module
End Namespace
