Imports System.Drawing.Printing

''' <summary>
''' Shared helpers for backing up the BitLocker recovery key. These touch nothing on the
''' computer: they only take the key text and write it where the owner asks.
''' </summary>
Friend Module RecoveryKeyService

	''' <summary>A default file name for the recovery key export, stamped with today's date.</summary>
	Friend ReadOnly Property SuggestedFileName As String
		Get
			' Local date in year-month-day order, so saved copies sort by date.
			Return "Encryption Recovery Key " & DateTime.Now.ToString("yyyy-MM-dd") & ".txt"
		End Get
	End Property

	''' <summary>
	''' Lets the owner choose where to keep the recovery key and writes the text there. Returns
	''' the full path on success, or "" if cancelled or unable to save. Nothing on this computer
	''' is altered — the owner picks the destination and backs the key up where it belongs.
	''' </summary>
	Friend Function SaveAs(owner As IWin32Window, text As String) As String
		' Blank text returns "" without showing a dialog, the same result as cancelling.
		If String.IsNullOrWhiteSpace(text) Then Return ""
		Using dlg As New SaveFileDialog
			dlg.RestoreDirectory = True
			dlg.Title = "Save the encryption recovery key"
			dlg.Filter = "Text file (*.txt)|*.txt"
			dlg.DefaultExt = "txt"
			dlg.AddExtension = True
			dlg.OverwritePrompt = True
			dlg.FileName = SuggestedFileName
			Try
				' If the start folder can't be set, the dialog opens at its own default.
				dlg.InitialDirectory = AppPaths.DesktopDirectory
			Catch ex As Exception
			End Try
			If dlg.ShowDialog(owner) <> DialogResult.OK Then Return ""
			Try
				' Replaces any existing file; OverwritePrompt has already asked the owner.
				IO.File.WriteAllText(dlg.FileName, text)
				Return dlg.FileName
			Catch ex As Exception
				MessageBox.Show(owner, "The file could not be saved to that location.", "BriroVel", MessageBoxButtons.OK, MessageBoxIcon.Warning)
				Return ""
			End Try
		End Using
	End Function

	''' <summary>
	''' Sends the recovery key to a printer the owner picks. Returns True when a print job was
	''' actually sent — so the caller can honestly mark the record "printed" — and False when
	''' the print was cancelled or refused. The text is the same complete document that SaveAs
	''' writes to a file.
	''' </summary>
	Friend Function PrintKey(owner As IWin32Window, text As String) As Boolean
		If String.IsNullOrWhiteSpace(text) Then Return False
		' Checked before the dialog so the owner is not offered a print with no printer to choose.
		If PrinterSettings.InstalledPrinters.Count = 0 Then
			MessageBox.Show(owner, "There is no printer set up on this PC." & vbCrLf & vbCrLf &
							"Save the recovery key to a file instead, and keep it somewhere other than this computer.", "BriroVel", MessageBoxButtons.OK, MessageBoxIcon.Information)
			Return False
		End If
		' The text is word-wrapped to the printable width (so nothing is clipped) and long
		' keys that won't fit on one page overflow cleanly to a second page.
		Using printFont As New Font("Consolas", 10)
			Using doc As New PrintDocument()
				doc.DocumentName = "Encryption Recovery Key"
				' Turns CRLF and lone CR into LF so every line break splits the same way.
				Dim source() As String = text.Replace(vbCrLf, vbLf).Replace(vbCr.Chars(0), vbLf.Chars(0)).Split(New Char() {vbLf.Chars(0)})
				' Word-wrapped lines, computed once on the first page.
				Dim lines As List(Of String) = Nothing
				' Captured by the handler, so each page continues where the previous one stopped.
				Dim nextLine As Integer = 0
				AddHandler doc.PrintPage, Sub(sender As Object, e As PrintPageEventArgs)
											  ' Wrapping needs the page's Graphics and margin
											  ' width, which only exist inside PrintPage.
											  If lines Is Nothing Then lines = WrapToWidth(e.Graphics, source, printFont, e.MarginBounds.Width)
											  ' Print line by line until the text runs out or the page is full.
											  Dim lineHeight As Single = printFont.GetHeight(e.Graphics)
											  Dim y As Single = e.MarginBounds.Top
											  Dim bottom As Single = e.MarginBounds.Bottom
											  Dim leftEdge As Single = e.MarginBounds.Left
											  Using inkBrush As New SolidBrush(Color.Black)
												  ' A line is drawn only if it fits entirely above the
												  ' bottom margin; otherwise it moves to the next
												  ' page.
												  While nextLine < lines.Count AndAlso y + lineHeight <= bottom
													  e.Graphics.DrawString(lines(nextLine), printFont, inkBrush, leftEdge, y)
													  y += lineHeight
													  nextLine += 1
												  End While
											  End Using
											  ' If lines remain, request another page.
											  e.HasMorePages = nextLine < lines.Count
										  End Sub
				' The Windows print dialog. The dialog only chooses a printer; the print itself
				' runs after it closes. Cancelling the dialog returns False — the queue gets no
				' empty job.
				Using dlg As New PrintDialog()
					dlg.Document = doc
					dlg.UseEXDialog = True
					dlg.AllowSomePages = False
					dlg.AllowSelection = False
					' Returning here disposes the dialog, the document and the font.
					If dlg.ShowDialog(owner) <> DialogResult.OK Then Return False
				End Using
				Try
					' Start from the first line so the print begins at page one.
					nextLine = 0
					' Raises PrintPage once per page until HasMorePages is False.
					doc.Print()
					Return True ' A job was sent — the caller may now honestly mark the record "printed".
				Catch ex As Exception
					MessageBox.Show(owner, "The recovery key could not be sent to the printer." & vbCrLf & vbCrLf &
									"Save it to a file instead, and keep it somewhere other than this computer.", "BriroVel", MessageBoxButtons.OK, MessageBoxIcon.Warning)
					Return False
				End Try
			End Using
		End Using
	End Function

	''' <summary>
	''' Breaks every line at the printable width — breaking at a space where one fits, so names
	''' and keys are not mangled, and mid-word only for a deliberately long token — so that
	''' nothing is cut off at the page margin.
	''' </summary>
	Private Function WrapToWidth(g As Graphics, source() As String, bodyFont As Font, width As Integer) As List(Of String)
		Dim wrapped As New List(Of String)()
		Dim maxWidth As Single = width
		For Each raw As String In source
			' Trailing spaces are dropped so they cannot push a line past the width.
			Dim line As String = raw.TrimEnd()
			' Blank lines are kept to preserve the spacing of the document.
			If line.Length = 0 Then
				wrapped.Add("")
				Continue For
			End If
			If g.MeasureString(line, bodyFont).Width <= maxWidth Then
				wrapped.Add(line)
				Continue For
			End If
			Dim current As String = ""
			For Each word As String In line.Split(" "c)
				Dim candidate As String = If(current.Length = 0, word, current & " " & word)
				If g.MeasureString(candidate, bodyFont).Width <= maxWidth Then
					current = candidate
				Else
					' Flush the filled line before handling the word that did not fit.
					If current.Length > 0 Then
						wrapped.Add(current)
						current = ""
					End If
					Dim portion As String = word
					' Cuts an over-wide word into the longest prefixes that fit; fit never drops
					' below 1, so each pass shortens portion.
					While g.MeasureString(portion, bodyFont).Width > maxWidth AndAlso portion.Length > 1
						Dim fit As Integer = portion.Length - 1
						While fit > 1 AndAlso g.MeasureString(portion.Substring(0, fit), bodyFont).Width > maxWidth
							fit -= 1
						End While
						wrapped.Add(portion.Substring(0, fit))
						portion = portion.Substring(fit)
					End While
					' The last piece of the word starts the next line.
					current = portion
				End If
			Next
			If current.Length > 0 Then wrapped.Add(current)
		Next
		Return wrapped
	End Function

End Module
