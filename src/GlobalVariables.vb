''' <summary>
''' Values shared by the form: the install paths that Load reads from the registry, the editions it
''' finds installed, and the chosen standards folders.
''' </summary>
Public Module GlobalVariables
    'DisplayIcon of each MicroStation and Power GEOPAK edition
    Public strPathMS3 As String
    Public strPathMS4 As String
    Public strPathMS10 As String
    Public strPathPG2 As String
    Public strPathPG3 As String
    Public strPathPG4 As String
    Public strPathPG10 As String

    'PathName of each GEOPAK edition
    Public strProgramPathGK2 As String
    Public strProgramPathGK3 As String
    Public strProgramPathGK4 As String
    Public strProgramPathGK10 As String

    'Installed editions
    Public binMicroStationSS3 As Boolean
    Public binMicroStationSS4 As Boolean
    Public binMicroStationSS10 As Boolean
    Public binGEOPAKSS2 As Boolean
    Public binGEOPAKSS3 As Boolean
    Public binGEOPAKSS4 As Boolean
    Public binGEOPAKSS10 As Boolean
    Public binPowerGEOPAKSS2 As Boolean
    Public binPowerGEOPAKSS3 As Boolean
    Public binPowerGEOPAKSS4 As Boolean
    Public binPowerGEOPAKSS10 As Boolean

    'Standards folders, each with a trailing backslash
    Public strODOTcadd As String
    Public strODOTstd As String
End Module
