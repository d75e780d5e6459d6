' Stand-in for the obfuscator's string table, whose encoded strings are not part of this source.
' It decodes nothing: it gives back the id it is handed, as text.
Namespace Global.VNiR3ELFaNQZly0Ftj
    Public Class x5dhf48bHdW4xoD6NM
        Public Shared Function PsaptaNEXGB(ByVal id As Integer) As String
            Return id.ToString()
        End Function
    End Class
End Namespace
