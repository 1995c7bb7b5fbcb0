Imports System.Text
Imports Microsoft.Win32

''' <summary>
''' Reads the machine's genuine Windows product key. The key is never hard-coded and never
''' stored by this app. It is read live from the firmware-embedded key (set by the OEM at the
''' factory) and from HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion.
''' A technician needs the key on hand before reinstalling Windows.
''' Mirrors RecoveryKeyService's read-only posture.
''' </summary>
Friend Module ProductKeyService

	''' <summary>
	''' Returns this Windows installation's product key as 25 characters grouped in the standard
	''' XXXXX-XXXXX-XXXXX-XXXXX-XXXXX form, decoded from the raw DigitalProductId registry value.
	''' Returns an empty string when the value is missing, too short, or access is denied.
	''' Read-only: this touches nothing.
	''' </summary>
	Friend Function GetRegistryProductKey() As String
		Dim result As String = ""
		Try
			' Every failure path yields "", so callers test Length = 0 rather than Nothing.
			Using key As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows NT\CurrentVersion", False)
				' TryCast gives Nothing when the value is absent or not binary, and key is Nothing
				' when the subkey is missing; both end as "not found".
				Dim raw() As Byte = TryCast(key?.GetValue("DigitalProductId"), Byte())
				' The product key is embedded in bytes 52..66 (15 bytes) of DigitalProductId.
				' Guard against short / corrupt values before decoding.
				If raw Is Nothing OrElse raw.Length < 67 Then
					result = ""
				Else
					result = DecodeProductKey(raw)
				End If
			End Using
		Catch ex As Security.SecurityException
			' Access denied: surface as "not found".
			result = ""
		End Try
		Return result
	End Function

	''' <summary>
	''' Decodes the product key for Windows 8 and later. The key is stored base-24 encoded in
	''' DigitalProductId; reversing it is pure arithmetic over the bytes, so it runs offline
	''' with no external dependency.
	''' </summary>
	Private Function DecodeProductKey(digitalProductId() As Byte) As String
		' The key bytes sit at offset 52..66 (15 bytes). Copy them out so we can mutate them
		' without touching the array the registry handed us.
		Dim b(14) As Byte
		' Reading 15 bytes from index 52 ends at index 66, which is why the caller requires Length
		' >= 67.
		Array.Copy(digitalProductId, 52, b, 0, 15)

		' The 'N' flag lives in byte 14: (byte[14] / 6) AND 1.
		Dim isNKey As Integer = CInt(b(14) \ 6) And 1
		' Clear the flag bits in the last byte before decoding.
		b(14) = CByte((b(14) And 247) Or ((isNKey And 2) * 4))

		' Decode the 25-character key from the highest position to the lowest.
		Dim chars As String = "BCDFGHJKMPQRTVWXY2346789"
		Dim sb As New StringBuilder()
		Dim lastWasN As Integer = 0
		' 25 base-24 digits, lowest first; each pass divides the 15-byte number by 24 in place,
		' leaving the quotient for the next pass.
		For position As Integer = 24 To 0 Step -1
			' Long division by 24 over the key bytes, high to low.
			Dim c As Integer = 0
			For i As Integer = 14 To 0 Step -1
				' c is below 24 here, so c * 256 has its low 8 bits clear and Xor with a byte acts
				' as addition.
				c = (c * 256) Xor CInt(b(i))
				' c is below 24 * 256, so the quotient always fits in a byte.
				b(i) = CByte(c \ 24)
				c = c Mod 24
			Next
			' Remainders 0..23 index the 24-character alphabet; inserting at the front puts the
			' highest digit first.
			sb.Insert(0, chars(c))
			' After the loop this holds the final remainder, used below as the N position.
			lastWasN = c
		Next

		' N keys: drop the first character and splice an 'N' in at the position given by the
		' last decoded digit.
		If isNKey = 1 Then
			' With lastWasN = 3: characters 1..3, then "N", then characters 4..24, which is still
			' 25 characters.
			sb = New StringBuilder(sb.ToString().Substring(1, lastWasN) &
								   "N" &
								   sb.ToString().Substring(lastWasN + 1))
		End If

		' Format as five groups of five characters (standard Windows product-key form).
		Dim groups As New List(Of String)()
		For segment As Integer = 0 To 4
			' Segment 4 starts at index 20, so all 25 characters are used.
			groups.Add(sb.ToString().Substring(segment * 5, 5))
		Next
		Return String.Join("-", groups)
	End Function

	''' <summary>The OEM key embedded in the firmware (OA3xOriginalProductKey), read through WMI.</summary>
	''' <remarks>
	''' A best-effort optional read: returns "" when the query yields nothing or the value is absent.
	''' </remarks>
	Friend Async Function GetFirmwareProductKeyAsync() As Task(Of String)
		Dim acpi = Await CimQuery.GetFirstInstanceAsync("SoftwareLicensingService", {"OA3xOriginalProductKey"}).ConfigureAwait(False)
		Dim v As String = Nothing
		Return If(acpi Is Nothing, "", If(acpi.TryGetValue("OA3xOriginalProductKey", v), v, ""))
	End Function

	''' <summary>
	''' Builds the plain-text body for the "Save as text file" action: the installed (registry)
	''' key and, when present, the BIOS-embedded firmware key. Empty if neither is available.
	''' </summary>
	Friend Async Function BuildProductKeyTextAsync() As Task(Of String)
		Dim registry As String = GetRegistryProductKey()
		Dim firmware As String = Await GetFirmwareProductKeyAsync().ConfigureAwait(False)
		' No key from either source means there is nothing to save.
		If registry.Length = 0 AndAlso firmware.Length = 0 Then Return ""
		Dim lines = New List(Of String) From {
			"BriroVel — Windows Product Key Backup",
			"Exported " & DateTime.Now.ToString(),
			New String("-"c, 55)
		}
		If registry.Length > 0 Then lines.Add("Installed key : " & registry)
		If firmware.Length > 0 Then lines.Add("Firmware key  : " & firmware)
		Return String.Join(Environment.NewLine, lines) & Environment.NewLine
	End Function

End Module
