Imports TracerX

''' <summary>The data objects' logger.</summary>
Public Module GalribexLogModule

    Public GalribexLog As Logger = Logger.GetLogger("ALBEDEX")

End Module
