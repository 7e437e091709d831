Option Strict Off
Option Explicit On

Imports System.Globalization
Imports System.Threading


Namespace My
Partial Class MyApplication

    Private Declare Function SetProcessDPIAware Lib "user32.dll" () As Boolean

    <STAThread()>
    Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As ApplicationServices.StartupEventArgs) Handles Me.Startup

        '@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@
        '      OSによって演算方法が異なり, 数値がずれることへの対処
        '@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@
        If Environment.OSVersion.Platform = PlatformID.Win32NT AndAlso Environment.OSVersion.Version.Major >= 6 Then '@ Windows Vista or higher
            ' Called here, before the main form exists, so windows are laid out at real pixel size
            ' instead of being bitmap-scaled; the call is skipped below Windows 6, which lacks it,
            ' and off Windows (Mono on Linux reports its kernel version here), where user32 lacks it.
            SetProcessDPIAware()
        End If

        'Seems the -en switch doesn't work very reliably.
        'I think the command-line arguments are not available until
        'the Sub Main() procedure gets called. Here we use Startup
        'event handler to set the current thread culture to English.

        '=======================================================================================
        '           Ver 4.2.8
        '=======================================================================================
        If System.Globalization.CultureInfo.CurrentCulture.Name = "en-US" Then
            ' Only the UI culture changes, so number and date formatting still follow the system
            ' culture.
            Thread.CurrentThread.CurrentUICulture = New CultureInfo("en")
            Pblc.Culture_EN = True
        End If

        For Each ArgCheck As String In System.Environment.GetCommandLineArgs()
            ' Trim and ToLower let "-EN" or " -en" match too.
            If ArgCheck.Trim.ToLower = "-en" Then
                Thread.CurrentThread.CurrentUICulture = New CultureInfo("en")  '@ e.g, -en
                Pblc.Culture_EN = True
                Exit For
            End If
        Next

    End Sub
End Class
End Namespace
