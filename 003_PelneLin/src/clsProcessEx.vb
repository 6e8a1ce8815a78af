''' <summary>
''' The designer part makes this a Form that only sets its caption.
''' </summary>
Friend Class clsProcessEx

End Class
