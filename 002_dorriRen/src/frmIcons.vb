Namespace IconResources

    ''' <summary>
    ''' Holds the program's window icon in its own resources; the forms take it from GetWindowIcon.
    ''' </summary>
    Public Class frmIcons

        Public Shared Function GetWindowIcon() As System.Drawing.Icon
            Dim resources As New System.ComponentModel.ComponentResourceManager(GetType(frmIcons))
            Return CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        End Function

    End Class

End Namespace
