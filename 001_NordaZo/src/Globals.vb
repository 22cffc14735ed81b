''' <summary>
''' Holds program-wide state shared by the whole application. It has fixed version, trial and
''' test-mode constants, and single instances of the main form, log, alerts, cipher, HTTP server,
''' dialer and picture tooltip. These instances are created when the module is first used. It also
''' has plain Boolean flags such as BusyFlag, Loading, UpdatingAuctions and ClosingProgram, which
''' any code in the program can read or set.
''' </summary>
Module Globals

    Public Const ProgramVer As String = "8.2.200"
    Public Const TrialVersion As Boolean = True
    Public Const TestMode As Boolean = False

    '************************************************************************************************************************************
    Public dataSounds As New cXMLSounds
    '************************************************************************************************************************************
    Public fMain As New frmMain
    '************************************************************************************************************************************
    Public Log As New cLog()
    Public Alerts As New cAlert()
    Public Cipher As New cSecurity()
    Public WebServer As New TCPServer.HTTPServer
    Public PictureTooltip As New cPictureTooltip
    Public search_lvs As ListViewSorter
    Public BusyFlag As Boolean
    '************************************************************************************************************************************
    Public OSExit As Boolean = False
    Public InternetDialer As New cInternetDialer
    Public UseOldInternetMethod As Boolean = False
    Public ClosingProgram As Boolean = False
    Public KeepCookies As Boolean = False
    Public HadToConnect As Boolean
    Public DisableChanging As Boolean
    Public UpdatingAuctions As Boolean
    Public Loading As Boolean

End Module
