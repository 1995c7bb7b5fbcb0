Imports System.Net.Http
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Looks up whether a password appears in known breach corpora using the Have I Been Pwned
''' (Pwned Passwords) k-anonymity range API — the only internet-dependent part of Password
''' health; the rest of the tile is local. k-anonymity: the password is hashed locally (SHA-1),
''' only the first five characters of that hash are sent, and the response returns every matching
''' hash suffix with its breach count so the match is resolved here. The full password and the
''' full hash never leave this machine.
''' </summary>
Friend Module PwnedPasswordsService

	Private Const RangeUrl As String = "https://api.pwnedpasswords.com/range/"

	''' <summary>
	''' One client is shared for the module's lifetime, so repeated checks reuse its connections
	''' instead of building a client each time.
	''' </summary>
	Private ReadOnly Client As HttpClient = BuildClient()

	Private Function BuildClient() As HttpClient
		Dim c As New HttpClient() With {.Timeout = TimeSpan.FromSeconds(12)}
		Try
			' Header failures are ignored; requests still go out without them.
			c.DefaultRequestHeaders.UserAgent.ParseAdd("BriroVel")
			' Asks the API to pad the response with zero-count entries, so the response size does
			' not reveal the prefix.
			c.DefaultRequestHeaders.Add("Add-Padding", "true")
		Catch
		End Try
		Return c
	End Function

	''' <summary>The outcome of a breach check.</summary>
	Friend Structure BreachResult
		Friend Completed As Boolean      ' False when the check couldn't finish (no internet, API down, …)
		Friend Count As Long             ' how many times the password appeared across known breaches (0 = not found)
		Friend Problem As String         ' user-facing reason when not Completed
	End Structure

	''' <summary>
	''' Hashes the password locally, queries the range API with the first five hex characters of
	''' that hash, and returns the breach count (0 if not found). Never raises.
	''' </summary>
	Friend Async Function CheckAsync(password As String) As Task(Of BreachResult)
		If String.IsNullOrEmpty(password) Then Return New BreachResult With {.Completed = False, .Problem = "There's no password to check."}

		' SHA-1 is the Pwned Passwords keying function required by the range API.
		Dim full As String
		Try
			' 20 hash bytes become 40 uppercase hex characters.
			Using sha As SHA1 = SHA1.Create()
				full = BitConverter.ToString(sha.ComputeHash(Encoding.UTF8.GetBytes(password))).Replace("-", "") ' 40 hex chars
			End Using
		Catch
			Return New BreachResult With {.Completed = False, .Problem = "This password couldn't be hashed for lookup."}
		End Try
		' The 5-character prefix is sent; the 35-character suffix stays here for matching.
		Dim prefix As String = full.Substring(0, 5)
		Dim suffix As String = full.Substring(5)

		Dim body As String
		Try
			body = Await Client.GetStringAsync(JalraRen.AppPaths.ServerUrl(RangeUrl & prefix)).ConfigureAwait(True)
		Catch ex As TaskCanceledException
			Return New BreachResult With {.Completed = False, .Problem = "The breach database didn't respond in time."}
		Catch ex As HttpRequestException
			Return New BreachResult With {.Completed = False, .Problem = "Couldn't reach the breach database — check the internet connection."}
		Catch
			Return New BreachResult With {.Completed = False, .Problem = "The breach check couldn't be completed."}
		End Try

		' The API returns one "SUFFIX:COUNT" line per matching hash.
		' Resolve which (if any) is ours.
		For Each rawLine In body.Split(New Char() {vbLf.Chars(0)})
			Dim colon As Integer = rawLine.IndexOf(":"c)
			If colon <= 0 Then Continue For
			If Not String.Equals(rawLine.Substring(0, colon).Trim(), suffix, StringComparison.OrdinalIgnoreCase) Then Continue For
			Dim n As Long = 0
			' An unparsable count leaves n at 0 but still reports the check as completed.
			Long.TryParse(rawLine.Substring(colon + 1).Trim(), n)
			Return New BreachResult With {.Completed = True, .Count = n}
		Next
		Return New BreachResult With {.Completed = True, .Count = 0}
	End Function

End Module
