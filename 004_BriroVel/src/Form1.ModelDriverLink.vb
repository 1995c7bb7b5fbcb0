Imports System.Reflection.Assembly
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports Microsoft.WindowsAPICodePack.Shell
Imports System.Windows.Forms.WebBrowser
Imports mshtml
Imports System.Timers
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Management
Imports System.ServiceProcess
Imports System.Security.Principal
Imports System.Net.NetworkInformation
Imports ConsoleApp8.BSOD
Imports System.Net.Mail
Imports Microsoft.Win32

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Looks up launch addresses for the current machine in a fixed list of numbered keys and opens
    ''' every address whose entry matches. For each key it reads a .TXT value through ReadINI
    ''' (section MAIN, third argument taken from TextBox1.Text) into Label332 and compares it with a
    ''' form label. On a match it reads the paired .URL value into Label331 and hands it to
    ''' Process.Start. Keys 001 to 050 are compared with Label141. Keys 500 to 530 are compared with
    ''' Label153, and only while Label141 reads "Not Provided". Labels 332 and 331 act as shared
    ''' scratch slots, and any exception stops the scan and shows a panel holding Label357.
    ''' </summary>
    Private Sub Button153_Click(sender As Object, e As EventArgs) Handles Button153.Click
        ' Every block below shares this one Try. The first exception from ReadINI or Process.Start
        ' ends the scan at that key. Addresses already opened by earlier blocks stay open, and no
        ' later key is read. For example, if COMPUTER003.URL holds something the shell cannot
        ' open, a match on 003 throws there, and keys 004 onward are skipped before control
        ' reaches the Catch block.
        Try
            ' The value read is held in a form label rather than a local variable. Each block
            ' therefore overwrites whatever the previous block left in Label332, and the label's
            ' text after the handler reflects the last key read, not the last match.
            Label332.Text = (ReadINI("MAIN", "COMPUTER001.TXT", TextBox1.Text))
            ' The strings are compared with VB's = operator, which follows the Option Compare
            ' setting. Under the default binary mode the .TXT value must equal Label141 character
            ' for character, including case and any leading or trailing spaces. "Model X" does not
            ' match "model x" or "Model X ".
            If Label141.Text = Label332.Text Then
                ' The .URL key is read only after a match, so an unmatched entry costs one ReadINI
                ' call instead of two. The two keys are paired purely by their shared number, so
                ' COMPUTER001.TXT selects COMPUTER001.URL.
                Label331.Text = (ReadINI("MAIN", "COMPUTER001.URL", TextBox1.Text))
                ' Process.Start with a single string goes through the shell when shell execution
                ' is in effect, as it is by default on .NET Framework. An http address then opens
                ' in the default browser, and a file path opens with its associated program. The
                ' call returns without waiting for that program, so the scan goes straight on to
                ' the next key.
                Diagnostics.Process.Start(Label331.Text)
            End If

            ' Nothing exits after a match, so the scan always continues through the later keys. If
            ' several .TXT values equal Label141, each paired address is opened in key order. For
            ' example, if COMPUTER002.TXT and COMPUTER005.TXT both hold the same text, two
            ' launches happen. Label331 then ends holding the COMPUTER005 address, unless a later
            ' key also matches.
            Label332.Text = (ReadINI("MAIN", "COMPUTER002.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER002.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If


            ' Each block repeats the same read, compare and launch steps with only the key number
            ' changed. Adding an entry means copying a block and changing the .TXT and .URL
            ' numbers together. If they differ, one entry's text ends up opening another entry's
            ' address.
            Label332.Text = (ReadINI("MAIN", "COMPUTER003.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER003.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If


            Label332.Text = (ReadINI("MAIN", "COMPUTER004.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER004.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If


            Label332.Text = (ReadINI("MAIN", "COMPUTER005.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER005.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If


            Label332.Text = (ReadINI("MAIN", "COMPUTER006.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER006.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If


            Label332.Text = (ReadINI("MAIN", "COMPUTER007.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER007.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If


            Label332.Text = (ReadINI("MAIN", "COMPUTER008.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER008.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If


            Label332.Text = (ReadINI("MAIN", "COMPUTER009.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER009.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            ' The order of these blocks is the launch order when more than one entry matches.
            ' Nothing sorts the entries, removes duplicates or stops after the first hit, so two
            ' entries that hold the same text and URL open that address twice.
            Label332.Text = (ReadINI("MAIN", "COMPUTER010.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER010.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER011.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER011.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER012.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER012.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER013.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER013.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER014.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER014.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER015.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER015.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER016.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER016.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER017.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER017.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER018.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER018.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER019.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER019.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            ' The comparison always uses Label141's current text, and this handler never assigns
            ' Label141, so every block in this range tests the same value. Only the .TXT side
            ' changes from block to block.
            Label332.Text = (ReadINI("MAIN", "COMPUTER020.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER020.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER021.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER021.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER022.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER022.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER023.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER023.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If


            Label332.Text = (ReadINI("MAIN", "COMPUTER024.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER024.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If


            Label332.Text = (ReadINI("MAIN", "COMPUTER025.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER025.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If


            Label332.Text = (ReadINI("MAIN", "COMPUTER026.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER026.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If


            Label332.Text = (ReadINI("MAIN", "COMPUTER027.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER027.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If


            Label332.Text = (ReadINI("MAIN", "COMPUTER028.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER028.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If


            Label332.Text = (ReadINI("MAIN", "COMPUTER029.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER029.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER030.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER030.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER031.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER031.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER032.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER032.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER033.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER033.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER034.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER034.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER035.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER035.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER036.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER036.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER037.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER037.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER038.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER038.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER039.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER039.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER040.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER040.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER031.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER031.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER032.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER032.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER033.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER033.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER034.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER034.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER035.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER035.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER036.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER036.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER037.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER037.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER038.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER038.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER039.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER039.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER040.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER040.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            ' Numbering continues here from 041 up to 050, the highest key compared against
            ' Label141. Keys between 051 and 499 are never read by this handler, so entries stored
            ' under those numbers have no effect on it.
            Label332.Text = (ReadINI("MAIN", "COMPUTER041.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER041.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER042.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER042.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER043.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER043.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER044.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER044.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER045.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER045.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER046.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER046.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER047.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER047.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER048.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER048.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER049.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER049.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            ' COMPUTER050 is the last key checked against Label141. The blocks after it change
            ' both the guard and the label used for comparison.
            Label332.Text = (ReadINI("MAIN", "COMPUTER050.TXT", TextBox1.Text))
            If Label141.Text = Label332.Text Then
                Label331.Text = (ReadINI("MAIN", "COMPUTER050.URL", TextBox1.Text))
                Diagnostics.Process.Start(Label331.Text)
            End If

            'none
            Label332.Text = (ReadINI("MAIN", "COMPUTER500.TXT", TextBox1.Text))
            ' The .TXT read just above runs before this guard, so Label332 is overwritten for
            ' every 5xx key even when Label141 holds a real value and the branch is skipped. Only
            ' the .URL read and the launch are conditional.
            If Label141.Text = "Not Provided" Then
                ' Label153 is compared here instead of Label141. Label141 must already equal "Not
                ' Provided" to reach this point, so comparing it would only match an entry whose
                ' text is that exact phrase. This range therefore identifies the machine by
                ' Label153's value.
                If Label153.Text = Label332.Text Then
                    ' As in the first range, the .URL value is read only on a match and is paired
                    ' by number, so COMPUTER500.URL goes with COMPUTER500.TXT.
                    Label331.Text = (ReadINI("MAIN", "COMPUTER500.URL", TextBox1.Text))
                    Diagnostics.Process.Start(Label331.Text)
                End If
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER501.TXT", TextBox1.Text))
            ' Both ranges can fire in one click. If Label141 reads "Not Provided" and some key
            ' from 001 to 050 also has "Not Provided" as its .TXT value, that address opens in the
            ' first range. Any 5xx entry matching Label153 then opens as well.
            If Label141.Text = "Not Provided" Then
                If Label153.Text = Label332.Text Then
                    Label331.Text = (ReadINI("MAIN", "COMPUTER501.URL", TextBox1.Text))
                    Diagnostics.Process.Start(Label331.Text)
                End If
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER502.TXT", TextBox1.Text))
            ' The "Not Provided" test is repeated inside every 5xx block rather than wrapping the
            ' whole range once. Each block therefore stands on its own and can be moved, copied or
            ' deleted without touching its neighbours.
            If Label141.Text = "Not Provided" Then
                If Label153.Text = Label332.Text Then
                    Label331.Text = (ReadINI("MAIN", "COMPUTER502.URL", TextBox1.Text))
                    Diagnostics.Process.Start(Label331.Text)
                End If
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER503.TXT", TextBox1.Text))
            If Label141.Text = "Not Provided" Then
                If Label153.Text = Label332.Text Then
                    Label331.Text = (ReadINI("MAIN", "COMPUTER503.URL", TextBox1.Text))
                    Diagnostics.Process.Start(Label331.Text)
                End If
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER504.TXT", TextBox1.Text))
            If Label141.Text = "Not Provided" Then
                If Label153.Text = Label332.Text Then
                    Label331.Text = (ReadINI("MAIN", "COMPUTER504.URL", TextBox1.Text))
                    Diagnostics.Process.Start(Label331.Text)
                End If
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER505.TXT", TextBox1.Text))
            If Label141.Text = "Not Provided" Then
                If Label153.Text = Label332.Text Then
                    Label331.Text = (ReadINI("MAIN", "COMPUTER505.URL", TextBox1.Text))
                    Diagnostics.Process.Start(Label331.Text)
                End If
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER506.TXT", TextBox1.Text))
            If Label141.Text = "Not Provided" Then
                If Label153.Text = Label332.Text Then
                    Label331.Text = (ReadINI("MAIN", "COMPUTER506.URL", TextBox1.Text))
                    Diagnostics.Process.Start(Label331.Text)
                End If
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER507.TXT", TextBox1.Text))
            If Label141.Text = "Not Provided" Then

                ' The blank line inside this and the following blocks changes nothing. The nesting
                ' is the same two-level guard: first Label141 against the fixed phrase, then
                ' Label153 against the value just read.
                If Label153.Text = Label332.Text Then
                    Label331.Text = (ReadINI("MAIN", "COMPUTER507.URL", TextBox1.Text))
                    Diagnostics.Process.Start(Label331.Text)
                End If
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER508.TXT", TextBox1.Text))
            If Label141.Text = "Not Provided" Then

                If Label153.Text = Label332.Text Then
                    Label331.Text = (ReadINI("MAIN", "COMPUTER508.URL", TextBox1.Text))
                    Diagnostics.Process.Start(Label331.Text)
                End If
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER509.TXT", TextBox1.Text))
            If Label141.Text = "Not Provided" Then

                If Label153.Text = Label332.Text Then
                    Label331.Text = (ReadINI("MAIN", "COMPUTER509.URL", TextBox1.Text))
                    Diagnostics.Process.Start(Label331.Text)
                End If
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER510.TXT", TextBox1.Text))
            If Label141.Text = "Not Provided" Then

                If Label153.Text = Label332.Text Then
                    Label331.Text = (ReadINI("MAIN", "COMPUTER510.URL", TextBox1.Text))
                    Diagnostics.Process.Start(Label331.Text)
                End If
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER511.TXT", TextBox1.Text))
            If Label141.Text = "Not Provided" Then

                If Label153.Text = Label332.Text Then
                    Label331.Text = (ReadINI("MAIN", "COMPUTER511.URL", TextBox1.Text))
                    Diagnostics.Process.Start(Label331.Text)
                End If
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER512.TXT", TextBox1.Text))
            If Label141.Text = "Not Provided" Then

                If Label153.Text = Label332.Text Then
                    Label331.Text = (ReadINI("MAIN", "COMPUTER512.URL", TextBox1.Text))
                    Diagnostics.Process.Start(Label331.Text)
                End If
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER513.TXT", TextBox1.Text))
            If Label141.Text = "Not Provided" Then

                If Label153.Text = Label332.Text Then
                    Label331.Text = (ReadINI("MAIN", "COMPUTER513.URL", TextBox1.Text))
                    Diagnostics.Process.Start(Label331.Text)
                End If
            End If

            ' The range runs from 500 to 530, which is 31 keys in all. With the 50 distinct
            ' numbers in the first range, up to 81 .TXT reads happen on a click that raises no
            ' exception.
            Label332.Text = (ReadINI("MAIN", "COMPUTER514.TXT", TextBox1.Text))
            If Label141.Text = "Not Provided" Then

                If Label153.Text = Label332.Text Then
                    Label331.Text = (ReadINI("MAIN", "COMPUTER514.URL", TextBox1.Text))
                    Diagnostics.Process.Start(Label331.Text)
                End If
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER515.TXT", TextBox1.Text))
            If Label141.Text = "Not Provided" Then

                If Label153.Text = Label332.Text Then
                    Label331.Text = (ReadINI("MAIN", "COMPUTER515.URL", TextBox1.Text))
                    Diagnostics.Process.Start(Label331.Text)
                End If
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER516.TXT", TextBox1.Text))
            If Label141.Text = "Not Provided" Then

                If Label153.Text = Label332.Text Then
                    Label331.Text = (ReadINI("MAIN", "COMPUTER516.URL", TextBox1.Text))
                    Diagnostics.Process.Start(Label331.Text)
                End If
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER517.TXT", TextBox1.Text))
            If Label141.Text = "Not Provided" Then

                If Label153.Text = Label332.Text Then
                    Label331.Text = (ReadINI("MAIN", "COMPUTER517.URL", TextBox1.Text))
                    Diagnostics.Process.Start(Label331.Text)
                End If
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER518.TXT", TextBox1.Text))
            If Label141.Text = "Not Provided" Then

                If Label153.Text = Label332.Text Then
                    Label331.Text = (ReadINI("MAIN", "COMPUTER518.URL", TextBox1.Text))
                    Diagnostics.Process.Start(Label331.Text)
                End If
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER519.TXT", TextBox1.Text))
            If Label141.Text = "Not Provided" Then

                If Label153.Text = Label332.Text Then
                    Label331.Text = (ReadINI("MAIN", "COMPUTER519.URL", TextBox1.Text))
                    Diagnostics.Process.Start(Label331.Text)
                End If
            End If

            ' A matching URL here is launched in the same way as in the first range. A value the
            ' shell cannot start raises an exception, which ends the scan and leaves any later 5xx
            ' keys unread.
            Label332.Text = (ReadINI("MAIN", "COMPUTER520.TXT", TextBox1.Text))
            If Label141.Text = "Not Provided" Then

                If Label153.Text = Label332.Text Then
                    Label331.Text = (ReadINI("MAIN", "COMPUTER520.URL", TextBox1.Text))
                    Diagnostics.Process.Start(Label331.Text)
                End If
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER521.TXT", TextBox1.Text))
            If Label141.Text = "Not Provided" Then

                If Label153.Text = Label332.Text Then
                    Label331.Text = (ReadINI("MAIN", "COMPUTER521.URL", TextBox1.Text))
                    Diagnostics.Process.Start(Label331.Text)
                End If
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER522.TXT", TextBox1.Text))
            If Label141.Text = "Not Provided" Then

                If Label153.Text = Label332.Text Then
                    Label331.Text = (ReadINI("MAIN", "COMPUTER522.URL", TextBox1.Text))
                    Diagnostics.Process.Start(Label331.Text)
                End If
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER523.TXT", TextBox1.Text))
            If Label141.Text = "Not Provided" Then

                If Label153.Text = Label332.Text Then
                    Label331.Text = (ReadINI("MAIN", "COMPUTER523.URL", TextBox1.Text))
                    Diagnostics.Process.Start(Label331.Text)
                End If
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER524.TXT", TextBox1.Text))
            If Label141.Text = "Not Provided" Then

                If Label153.Text = Label332.Text Then
                    Label331.Text = (ReadINI("MAIN", "COMPUTER524.URL", TextBox1.Text))
                    Diagnostics.Process.Start(Label331.Text)
                End If
            End If

            ' The comparison is exact under the default binary compare. A Label153 value that
            ' differs from the stored text only in case or surrounding spaces does not open the
            ' address.
            Label332.Text = (ReadINI("MAIN", "COMPUTER525.TXT", TextBox1.Text))
            If Label141.Text = "Not Provided" Then

                If Label153.Text = Label332.Text Then
                    Label331.Text = (ReadINI("MAIN", "COMPUTER525.URL", TextBox1.Text))
                    Diagnostics.Process.Start(Label331.Text)
                End If
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER526.TXT", TextBox1.Text))
            If Label141.Text = "Not Provided" Then

                If Label153.Text = Label332.Text Then
                    Label331.Text = (ReadINI("MAIN", "COMPUTER526.URL", TextBox1.Text))
                    Diagnostics.Process.Start(Label331.Text)
                End If
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER527.TXT", TextBox1.Text))
            If Label141.Text = "Not Provided" Then

                If Label153.Text = Label332.Text Then
                    Label331.Text = (ReadINI("MAIN", "COMPUTER527.URL", TextBox1.Text))
                    Diagnostics.Process.Start(Label331.Text)
                End If
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER528.TXT", TextBox1.Text))
            If Label141.Text = "Not Provided" Then

                If Label153.Text = Label332.Text Then
                    Label331.Text = (ReadINI("MAIN", "COMPUTER528.URL", TextBox1.Text))
                    Diagnostics.Process.Start(Label331.Text)
                End If
            End If

            Label332.Text = (ReadINI("MAIN", "COMPUTER529.TXT", TextBox1.Text))
            If Label141.Text = "Not Provided" Then

                If Label153.Text = Label332.Text Then
                    Label331.Text = (ReadINI("MAIN", "COMPUTER529.URL", TextBox1.Text))
                    Diagnostics.Process.Start(Label331.Text)
                End If
            End If

            ' COMPUTER530 is the last key read. After this block the handler returns, with
            ' Label332 holding COMPUTER530.TXT's value and Label331 holding the last URL that
            ' matched during this click, or its earlier text if nothing matched.
            Label332.Text = (ReadINI("MAIN", "COMPUTER530.TXT", TextBox1.Text))
            If Label141.Text = "Not Provided" Then

                If Label153.Text = Label332.Text Then
                    Label331.Text = (ReadINI("MAIN", "COMPUTER530.URL", TextBox1.Text))
                    Diagnostics.Process.Start(Label331.Text)
                End If
            End If


        Catch ex As Exception

            ' Any exception from the scan lands here. The panel is placed at a fixed spot, with
            ' its top-left corner at (515, 53) in its parent's client coordinates. The exception
            ' object itself is never read, so the user gets no message text from the failure.
            FlowLayoutPanel2.Location = New Point(515, 53)
            ' The fixed size of 310 by 556 pixels does not depend on the form's current size, so
            ' on a smaller window part of the panel can fall outside the visible area.
            FlowLayoutPanel2.Size = New Size(310, 556)
            ' The panel is made visible before its child order is changed and before it is raised.
            ' The steps that follow only rearrange a control that is already shown.
            FlowLayoutPanel2.Visible = True
            ' SetChildIndex moves Label357 to index 2, the third position counting from zero, in
            ' the panel's control collection. A FlowLayoutPanel lays out its children in
            ' collection order, so this fixes where the label appears in the flow.
            FlowLayoutPanel2.Controls.SetChildIndex(Label357, 2)
            ' BringToFront runs only while Label80 is hidden. When Label80 is visible the panel
            ' keeps its current z-order and can stay behind sibling controls that overlap it.
            If Label80.Visible = True Then
            Else
                ' BringToFront moves the panel to the top of its parent's z-order, so it draws
                ' over any sibling controls that share its area.
                FlowLayoutPanel2.BringToFront()
            End If

            ' Label357 is shown last, after the panel is positioned, sized and ordered. The user
            ' sees whatever text Label357 already holds, because nothing here sets it.
            Label357.Visible = True
        End Try
    End Sub
End Class
