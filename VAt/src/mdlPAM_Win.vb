' Holds one shared flag, vadcpexport, readable from any project code.
#Const ConsoleLog = False
Imports System.Security
Imports System.Windows.Forms
Imports adcp_pd0
Module mdlPAM_Win
    Public vadcpexport As Boolean

End Module
