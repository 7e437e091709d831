' Main stores the form_GoogleMap default instance in the module-wide fGoogleMap reference.
Option Strict On
Option Explicit On

Imports Microsoft.Web.WebView2.Core
Module _mdlcalcGoogleMap
    Friend fGoogleMap As form_GoogleMap
    Sub Main()
        fGoogleMap = form_GoogleMap

    End Sub


End Module
