' Sends one HTML email over SMTP, taking sender, server, port, login and SSL settings from the
' first row of the Settings table and reporting any failure as text instead of throwing.
Option Explicit On

Imports System.Net.Mail

Module modEmail

#Region "Send Mail Function"

	''' <summary>
	''' Returns an empty string on success, or the exception message if anything fails, so callers
	''' test the result rather than catch.
	''' </summary>
	Public Function SendMail(ByVal txtTo As String, ByVal txtSubject As String, ByVal txtBody As String) As String

		Dim objMsg As MailMessage = Nothing
		Dim objSMTP As SmtpClient = Nothing

		Try
			objMsg = New MailMessage

			Dim DisplayName As String
			' An empty DisplayName gives the bare EmailAddress as sender; otherwise the "Name
			' <address>" form is built.
			If Not (NordaZoDataset.Tables("Settings").Rows(0).Item("DisplayName") = "") Then
				DisplayName = NordaZoDataset.Tables("Settings").Rows(0).Item("DisplayName") & " <" & NordaZoDataset.Tables("Settings").Rows(0).Item("EmailAddress") & ">"
			Else
				DisplayName = NordaZoDataset.Tables("Settings").Rows(0).Item("EmailAddress")
			End If
			objMsg.From = New MailAddress(DisplayName)

			objMsg.To.Add(New MailAddress(txtTo))
			objMsg.Subject = txtSubject
			objMsg.Body = txtBody
			objMsg.IsBodyHtml = True

			'Set SMTP Mail Server
			objSMTP = New SmtpClient
			objSMTP.Host = NordaZoDataset.Tables("Settings").Rows(0).Item("MailServer")
			objSMTP.Port = NordaZoDataset.Tables("Settings").Rows(0).Item("MailServerPort")

			' Credentials are set only when a username is stored, and the stored password is
			' passed through Cipher.Decrypt first.
			If Not NordaZoDataset.Tables("Settings").Rows(0).Item("EmailUsername") = "" Then
				Dim objCredential As System.Net.NetworkCredential
				objCredential = New System.Net.NetworkCredential(NordaZoDataset.Tables("Settings").Rows(0).Item("EmailUsername"), Cipher.Decrypt(NordaZoDataset.Tables("Settings").Rows(0).Item("EmailPassword")))
				objSMTP.UseDefaultCredentials = False
				objSMTP.Credentials = objCredential
			End If

			' EnableSsl is changed only when the flag is True; otherwise the SmtpClient default
			' stays.
			If NordaZoDataset.Tables("Settings").Rows(0).Item("MailEnableSSL") = True Then
				objSMTP.EnableSsl = True
			End If

			objSMTP.Send(objMsg)

			Return ""

		Catch ex As Exception
			Return ex.Message
		Finally
			' The null checks cover a failure before either object was created.
			If objSMTP IsNot Nothing Then objSMTP.Dispose()
			If objMsg IsNot Nothing Then objMsg.Dispose()
		End Try


	End Function

#End Region

End Module
