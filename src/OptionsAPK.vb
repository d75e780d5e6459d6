Module OptionsAPK
    ' When True, CarregarSoftwares leaves the software list as it is.
    Public SoftwareOff As Boolean = False
End Module
