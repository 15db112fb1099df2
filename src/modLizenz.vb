Imports System.Net

''' <summary>
''' Three public wrappers each call p_LizenzInternet with a function code (1 to fetch, 2 to return,
''' 3 for an emergency reset). p_LizenzInternet builds a query from the license code, password,
''' function code, machine identification, application version, OS version and registered OS user,
''' and downloads the reply with WebClient. It takes the result code from between fixed markers in
''' the reply and maps it to a German message. Nothing means success; any other return value is the
''' text to show the user.
''' </summary>
Module modLizenz

	'=== Internet-Lizenz ==================================================
	Public Function LizenzInternet_holen(ByVal Lizenzcode As String, ByVal Passwort As String) As String
		'Lizenz holen wenn aktuelle Lizenz gültig
		Return p_LizenzInternet(Lizenzcode, Passwort, 1)
	End Function

	''' <summary>
	''' Same request as fetching; only the function code differs.
	''' </summary>
	Public Function LizenzInternet_zurückgeben(ByVal Lizenzcode As String, ByVal Passwort As String) As String
		Return p_LizenzInternet(Lizenzcode, Passwort, 2)
	End Function

	Public Function LizenzInternet_NotfallReset(ByVal Lizenzcode As String, ByVal Passwort As String) As String
		Return p_LizenzInternet(Lizenzcode, Passwort, 3)
	End Function

	'-----------------------------
	Private Function p_LizenzInternet(ByVal Lizenzcode As String, ByVal Passwort As String, ByVal Funktion As Integer) As String
		Dim ErrMsg As String = Nothing
		Try

			Dim myLicenseServer As String = "https://www.lizenzen.example/BRIROTECLicense/BRIROTECLicense.aspx"

			Dim params1 As String = "user=" & WebUtility.UrlEncode(Lizenzcode)

			Dim params2 As String = "pw=" & WebUtility.UrlEncode(Passwort)

			Dim params3 As String = "f=" & Funktion.ToString

			Dim myPCID As String = GetMyIdentification()
			Dim params4 As String = "id=" & myPCID

			Dim params5String As String = My.Application.Info.Version.ToString
			Dim params5 As String = "v=" & params5String

			Dim params6String As String = GetMyOSVersion()
			Dim params6 As String = "w=" & params6String

			Dim params7String As String = GetMyOSRegisteredUser()
			params7String = WebUtility.UrlEncode(params7String)
			Dim params7 As String = "osuser=" & params7String

			' Joins the seven name=value pairs with "&", e.g. "...?user=A&pw=B&f=2&id=...".
			Dim fullURL As String = myLicenseServer & "?" & Join({params1, params2, params3, params4, params5, params6, params7}, "&")

			Dim httpCode As String
			Using client As New WebClient()
				httpCode = client.DownloadString(fullURL)
			End Using

			' The result sits between the markers; 14 is the length of the opening marker
			' including its quote. Example: a reply containing "[{BRIROTECLicense{15}}]" gives "15".
			Dim iStart As Integer = httpCode.IndexOf("""" & "[{BRIROTECLicense{")
			' The search for the closing marker starts after the opening one, so an earlier
			' closing marker is skipped.
			Dim iEnd As Integer = httpCode.IndexOf("}}]" & """", iStart + 1)

			Dim aResult As String
			' The opening marker must be found past position 0 and the closing one after it; any
			' other reply counts as an access failure.
			If iStart > 0 And iEnd > iStart Then
				iStart = iStart + 14
				aResult = httpCode.Substring(iStart, iEnd - iStart)
			Else
				ErrMsg = "Fehler beim Internetzugriff."
				Return ErrMsg
			End If

			' "1" is the only result code that returns Nothing.
			If aResult = "1" Then
				ErrMsg = Nothing
				Return ErrMsg
			ElseIf aResult = "12" OrElse aResult = "13" Then
				ErrMsg = "Die Lizenz (Anwendercode) ist ungültig"
			ElseIf aResult = "14" Then
				ErrMsg = "Das Passwort ist ungültig"
			ElseIf aResult = "15" Then
				ErrMsg = "Die Lizenz ist abgelaufen"
			ElseIf aResult = "22" Then
				ErrMsg = "Es sind bereits alle Lizenzen vergeben"
			Else
				' Any unknown result code lands here and still gets the code appended.
				ErrMsg = "Ungültige Lizenzangaben oder kein korrekter Internetzugriff"
			End If
			' The server code is appended, e.g. "Das Passwort ist ungültig  (14)".
			ErrMsg &= "  (" & aResult & ")"			'2021-06-23/1.1.21: Fehlernummer (Resultat) mit anzeigen.

		Catch ex As Exception
			' Network and server errors never propagate; their text becomes the returned message.
			ErrMsg = "Fehler bei der Lizenz." & vbNewLine & ex.Message
		End Try

		Return ErrMsg
	End Function

End Module
