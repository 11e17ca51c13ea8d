Imports TracerX
Module modMain
    ''' <summary>
    ''' Shared logger for this namespace, registered under the name "QuabeTro".
    ''' </summary>
    Public GalribexLog As Logger = Logger.GetLogger("QuabeTro")
End Module
