' Stand-in for UtilSSP, the USB licence-key SDK that FormMain_Dongle calls. The key device and
' its driver cannot be had here, so this stand-in finds no key: no master key, no key found, no
' match. Nothing (setting, argument or date) makes it report a key.
Public NotInheritable Class UtilSSP

    Private Const KeyNotFound As Integer = -1

    Private Sub New()
    End Sub

    Public Shared Sub SSP_Initialize()
    End Sub

    Public Shared Function SSP_CheckMasterKey() As Boolean
        Return False
    End Function

    ''' <summary>0 would mean a key was found; no key is ever found here.</summary>
    Public Shared Function SSP_SearchOtmKey() As Integer
        Return KeyNotFound
    End Function

    ''' <summary>0 would mean a key was found; no key is ever found here.</summary>
    Public Shared Function SSP_SearchOtsKey() As Integer
        Return KeyNotFound
    End Function

    Public Shared Function SSP_IsMatched() As Boolean
        Return False
    End Function

    ''' <summary>Index of the matched key; -1, as nothing matches.</summary>
    Public Shared ReadOnly Property SSP_MatchKey As Integer
        Get
            Return KeyNotFound
        End Get
    End Property

    ''' <summary>Position of the match; -1, as nothing matches.</summary>
    Public Shared ReadOnly Property SSP_MatchPos As Integer
        Get
            Return KeyNotFound
        End Get
    End Property

End Class
