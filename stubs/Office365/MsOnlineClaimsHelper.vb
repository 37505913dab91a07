' Stand-in for the Office 365 sign-in helper (PeldeNor.o365.Api.Sharepoint.Office365.MsOnlineClaimsHelper).
' A sign-in service is not rebuilt here: no claims are fetched, and the cookie container stays empty,
' so a site that needs the sign-in refuses the calls and the helper library shows its login form.

Namespace Office365

    Public Class MsOnlineClaimsHelper

        Private ReadOnly mCookieContainer As New System.Net.CookieContainer

        Public Sub New(ByVal targetSite As String, ByVal userName As String, ByVal password As String)
        End Sub

        Public ReadOnly Property CookieContainer As System.Net.CookieContainer
            Get
                Return mCookieContainer
            End Get
        End Property

    End Class

End Namespace
