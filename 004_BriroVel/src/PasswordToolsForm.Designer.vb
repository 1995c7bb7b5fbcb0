<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PasswordToolsForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.LabelToolTitle = New System.Windows.Forms.Label()
        Me.LabelDescription = New System.Windows.Forms.Label()
        Me.CardGenerate = New BriroVel.CardPanel()
        Me.LabelBuildTitle = New System.Windows.Forms.Label()
        Me.Divider1 = New System.Windows.Forms.Panel()
        Me.LabelGeneratedCaption = New System.Windows.Forms.Label()
        Me.TextPassword = New System.Windows.Forms.RichTextBox()
        Me.CheckShow = New System.Windows.Forms.CheckBox()
        Me.MeterStrength = New BriroVel.StrengthMeter()
        Me.LabelVerdict = New System.Windows.Forms.Label()
        Me.Divider2 = New System.Windows.Forms.Panel()
        Me.LabelStyleCaption = New System.Windows.Forms.Label()
        Me.RadioRandom = New System.Windows.Forms.RadioButton()
        Me.RadioMemorable = New System.Windows.Forms.RadioButton()
        Me.RadioPin = New System.Windows.Forms.RadioButton()
        Me.PanelRandom = New System.Windows.Forms.Panel()
        Me.LabelLengthCaption = New System.Windows.Forms.Label()
        Me.TrackLength = New System.Windows.Forms.TrackBar()
        Me.ChipLength = New BriroVel.ValueChip()
        Me.ToggleNumbers = New BriroVel.ToggleSwitch()
        Me.ToggleSymbols = New BriroVel.ToggleSwitch()
        Me.ToggleAmbiguous = New BriroVel.ToggleSwitch()
        Me.PanelMemorable = New System.Windows.Forms.Panel()
        Me.LabelWordsCaption = New System.Windows.Forms.Label()
        Me.TrackWords = New System.Windows.Forms.TrackBar()
        Me.ChipWords = New BriroVel.ValueChip()
        Me.LabelSeparatorCaption = New System.Windows.Forms.Label()
        Me.ComboSeparator = New System.Windows.Forms.ComboBox()
        Me.ToggleCapitalize = New BriroVel.ToggleSwitch()
        Me.ToggleAddNumber = New BriroVel.ToggleSwitch()
        Me.PanelPin = New System.Windows.Forms.Panel()
        Me.LabelPinCaption = New System.Windows.Forms.Label()
        Me.TrackPin = New System.Windows.Forms.TrackBar()
        Me.ChipPin = New BriroVel.ValueChip()
        Me.PanelHint = New System.Windows.Forms.Panel()
        Me.LabelStrengthTitle = New System.Windows.Forms.Label()
        Me.TableTimes = New System.Windows.Forms.TableLayoutPanel()
        Me.LabelBreachTitle = New System.Windows.Forms.Label()
        Me.ButtonBreachCheck = New System.Windows.Forms.Button()
        Me.LabelPoweredBy = New System.Windows.Forms.Label()
        Me.LabelBreachResult = New System.Windows.Forms.Label()
        Me.LabelCaution = New System.Windows.Forms.Label()
        Me.ButtonGenerate = New System.Windows.Forms.Button()
        Me.ButtonCopy = New System.Windows.Forms.Button()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.CardGenerate.SuspendLayout()
        Me.PanelRandom.SuspendLayout()
        Me.PanelMemorable.SuspendLayout()
        Me.PanelPin.SuspendLayout()
        Me.PanelHint.SuspendLayout()
        CType(Me.TrackLength, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackWords, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackPin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelToolTitle
        '
        Me.LabelToolTitle.Font = New System.Drawing.Font("Segoe UI", 13.5!, System.Drawing.FontStyle.Bold)
        Me.LabelToolTitle.Location = New System.Drawing.Point(16, 16)
        Me.LabelToolTitle.Name = "LabelToolTitle"
        Me.LabelToolTitle.Size = New System.Drawing.Size(968, 34)
        Me.LabelToolTitle.TabIndex = 0
        Me.LabelToolTitle.Tag = "theme:heading"
        Me.LabelToolTitle.Text = "Password Creator and Tester"
        Me.LabelToolTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDescription
        '
        Me.LabelDescription.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.LabelDescription.Location = New System.Drawing.Point(16, 52)
        Me.LabelDescription.Name = "LabelDescription"
        Me.LabelDescription.Size = New System.Drawing.Size(968, 20)
        Me.LabelDescription.TabIndex = 1
        Me.LabelDescription.Tag = "theme:muted"
        Me.LabelDescription.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LabelDescription.Text = "Build a password you can rely on, then see how long it would stand up to an attack" &
    ".  Nothing you type here leaves this computer."
        '
        'CardGenerate
        '
        Me.CardGenerate.Controls.Add(Me.LabelBuildTitle)
        Me.CardGenerate.Controls.Add(Me.Divider1)
        Me.CardGenerate.Controls.Add(Me.LabelGeneratedCaption)
        Me.CardGenerate.Controls.Add(Me.TextPassword)
        Me.CardGenerate.Controls.Add(Me.CheckShow)
        Me.CardGenerate.Controls.Add(Me.MeterStrength)
        Me.CardGenerate.Controls.Add(Me.LabelVerdict)
        Me.CardGenerate.Controls.Add(Me.Divider2)
        Me.CardGenerate.Controls.Add(Me.LabelStyleCaption)
        Me.CardGenerate.Controls.Add(Me.RadioRandom)
        Me.CardGenerate.Controls.Add(Me.RadioMemorable)
        Me.CardGenerate.Controls.Add(Me.RadioPin)
        Me.CardGenerate.Controls.Add(Me.PanelRandom)
        Me.CardGenerate.Controls.Add(Me.PanelMemorable)
        Me.CardGenerate.Controls.Add(Me.PanelPin)
        Me.CardGenerate.Location = New System.Drawing.Point(20, 88)
        Me.CardGenerate.Name = "CardGenerate"
        Me.CardGenerate.Size = New System.Drawing.Size(470, 478)
        Me.CardGenerate.TabIndex = 2
        '
        'LabelBuildTitle
        '
        Me.LabelBuildTitle.AutoSize = True
        Me.LabelBuildTitle.Font = New System.Drawing.Font("Segoe UI Semibold", 11.25!, System.Drawing.FontStyle.Bold)
        Me.LabelBuildTitle.Location = New System.Drawing.Point(20, 14)
        Me.LabelBuildTitle.Name = "LabelBuildTitle"
        Me.LabelBuildTitle.TabIndex = 3
        Me.LabelBuildTitle.Text = "Build a Password"
        '
        'Divider1
        '
        Me.Divider1.Location = New System.Drawing.Point(20, 44)
        Me.Divider1.Name = "Divider1"
        Me.Divider1.Size = New System.Drawing.Size(430, 1)
        Me.Divider1.TabIndex = 4
        Me.Divider1.Tag = "theme:static"
        '
        'LabelGeneratedCaption
        '
        Me.LabelGeneratedCaption.AutoSize = True
        Me.LabelGeneratedCaption.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LabelGeneratedCaption.Location = New System.Drawing.Point(20, 54)
        Me.LabelGeneratedCaption.Name = "LabelGeneratedCaption"
        Me.LabelGeneratedCaption.TabIndex = 5
        Me.LabelGeneratedCaption.Text = "Your password"
        '
        'TextPassword
        '
        Me.TextPassword.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextPassword.Font = New System.Drawing.Font("Consolas", 13.5!)
        Me.TextPassword.Location = New System.Drawing.Point(20, 76)
        Me.TextPassword.Multiline = False
        Me.TextPassword.Name = "TextPassword"
        Me.TextPassword.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.TextPassword.Size = New System.Drawing.Size(430, 34)
        Me.TextPassword.TabIndex = 6
        Me.TextPassword.Text = ""
        Me.TextPassword.WordWrap = False
        '
        'CheckShow
        '
        Me.CheckShow.AutoSize = True
        Me.CheckShow.Checked = True
        Me.CheckShow.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckShow.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.CheckShow.Location = New System.Drawing.Point(20, 116)
        Me.CheckShow.Name = "CheckShow"
        Me.CheckShow.TabIndex = 7
        Me.CheckShow.Text = "Show characters"
        '
        'MeterStrength
        '
        Me.MeterStrength.Location = New System.Drawing.Point(20, 154)
        Me.MeterStrength.Name = "MeterStrength"
        Me.MeterStrength.Size = New System.Drawing.Size(430, 10)
        Me.MeterStrength.TabIndex = 8
        '
        'LabelVerdict
        '
        Me.LabelVerdict.Font = New System.Drawing.Font("Segoe UI", 13.5!, System.Drawing.FontStyle.Bold)
        Me.LabelVerdict.Location = New System.Drawing.Point(20, 172)
        Me.LabelVerdict.Name = "LabelVerdict"
        Me.LabelVerdict.Size = New System.Drawing.Size(430, 26)
        Me.LabelVerdict.TabIndex = 9
        Me.LabelVerdict.Text = "—"
        Me.LabelVerdict.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Divider2
        '
        Me.Divider2.Location = New System.Drawing.Point(20, 218)
        Me.Divider2.Name = "Divider2"
        Me.Divider2.Size = New System.Drawing.Size(430, 1)
        Me.Divider2.TabIndex = 11
        Me.Divider2.Tag = "theme:static"
        '
        'LabelStyleCaption
        '
        Me.LabelStyleCaption.AutoSize = True
        Me.LabelStyleCaption.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LabelStyleCaption.Location = New System.Drawing.Point(20, 228)
        Me.LabelStyleCaption.Name = "LabelStyleCaption"
        Me.LabelStyleCaption.TabIndex = 12
        Me.LabelStyleCaption.Text = "Password style"
        '
        'RadioRandom
        '
        Me.RadioRandom.AutoSize = True
        Me.RadioRandom.Checked = True
        Me.RadioRandom.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.RadioRandom.Location = New System.Drawing.Point(22, 252)
        Me.RadioRandom.Name = "RadioRandom"
        Me.RadioRandom.TabIndex = 13
        Me.RadioRandom.Text = "Random characters   —   strongest for saved logins"
        '
        'RadioMemorable
        '
        Me.RadioMemorable.AutoSize = True
        Me.RadioMemorable.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.RadioMemorable.Location = New System.Drawing.Point(22, 278)
        Me.RadioMemorable.Name = "RadioMemorable"
        Me.RadioMemorable.TabIndex = 14
        Me.RadioMemorable.Text = "Memorable words   —   easy to read over the phone"
        '
        'RadioPin
        '
        Me.RadioPin.AutoSize = True
        Me.RadioPin.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.RadioPin.Location = New System.Drawing.Point(22, 304)
        Me.RadioPin.Name = "RadioPin"
        Me.RadioPin.TabIndex = 15
        Me.RadioPin.Text = "Numeric PIN   —   phone locks and keypads"
        '
        'PanelRandom
        '
        Me.PanelRandom.Controls.Add(Me.LabelLengthCaption)
        Me.PanelRandom.Controls.Add(Me.TrackLength)
        Me.PanelRandom.Controls.Add(Me.ChipLength)
        Me.PanelRandom.Controls.Add(Me.ToggleNumbers)
        Me.PanelRandom.Controls.Add(Me.ToggleSymbols)
        Me.PanelRandom.Controls.Add(Me.ToggleAmbiguous)
        Me.PanelRandom.Location = New System.Drawing.Point(20, 342)
        Me.PanelRandom.Name = "PanelRandom"
        Me.PanelRandom.Size = New System.Drawing.Size(430, 110)
        Me.PanelRandom.TabIndex = 16
        '
        'LabelLengthCaption
        '
        Me.LabelLengthCaption.AutoSize = True
        Me.LabelLengthCaption.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LabelLengthCaption.Location = New System.Drawing.Point(0, 12)
        Me.LabelLengthCaption.Name = "LabelLengthCaption"
        Me.LabelLengthCaption.TabIndex = 17
        Me.LabelLengthCaption.Text = "Length"
        '
        'TrackLength
        '
        Me.TrackLength.Location = New System.Drawing.Point(100, 2)
        Me.TrackLength.Maximum = 64
        Me.TrackLength.Minimum = 8
        Me.TrackLength.Name = "TrackLength"
        Me.TrackLength.Size = New System.Drawing.Size(270, 45)
        Me.TrackLength.TabIndex = 18
        Me.TrackLength.TickFrequency = 4
        Me.TrackLength.Value = 20
        '
        'ChipLength
        '
        Me.ChipLength.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ChipLength.Location = New System.Drawing.Point(378, 8)
        Me.ChipLength.Name = "ChipLength"
        Me.ChipLength.Size = New System.Drawing.Size(52, 30)
        Me.ChipLength.TabIndex = 19
        Me.ChipLength.Text = "20"
        '
        'ToggleNumbers
        '
        Me.ToggleNumbers.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ToggleNumbers.Location = New System.Drawing.Point(0, 54)
        Me.ToggleNumbers.Name = "ToggleNumbers"
        Me.ToggleNumbers.Size = New System.Drawing.Size(190, 28)
        Me.ToggleNumbers.TabIndex = 20
        Me.ToggleNumbers.Text = "Numbers"
        '
        'ToggleSymbols
        '
        Me.ToggleSymbols.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ToggleSymbols.Location = New System.Drawing.Point(180, 54)
        Me.ToggleSymbols.Name = "ToggleSymbols"
        Me.ToggleSymbols.Size = New System.Drawing.Size(190, 28)
        Me.ToggleSymbols.TabIndex = 21
        Me.ToggleSymbols.Text = "Symbols"
        '
        'ToggleAmbiguous
        '
        Me.ToggleAmbiguous.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ToggleAmbiguous.Location = New System.Drawing.Point(0, 82)
        Me.ToggleAmbiguous.Name = "ToggleAmbiguous"
        Me.ToggleAmbiguous.Size = New System.Drawing.Size(430, 28)
        Me.ToggleAmbiguous.TabIndex = 22
        Me.ToggleAmbiguous.Text = "Avoid look-alike characters (I l 1 O 0)"
        '
        'PanelMemorable
        '
        Me.PanelMemorable.Controls.Add(Me.LabelWordsCaption)
        Me.PanelMemorable.Controls.Add(Me.TrackWords)
        Me.PanelMemorable.Controls.Add(Me.ChipWords)
        Me.PanelMemorable.Controls.Add(Me.LabelSeparatorCaption)
        Me.PanelMemorable.Controls.Add(Me.ComboSeparator)
        Me.PanelMemorable.Controls.Add(Me.ToggleCapitalize)
        Me.PanelMemorable.Controls.Add(Me.ToggleAddNumber)
        Me.PanelMemorable.Location = New System.Drawing.Point(20, 342)
        Me.PanelMemorable.Name = "PanelMemorable"
        Me.PanelMemorable.Size = New System.Drawing.Size(430, 110)
        Me.PanelMemorable.TabIndex = 23
        Me.PanelMemorable.Visible = False
        '
        'LabelWordsCaption
        '
        Me.LabelWordsCaption.AutoSize = True
        Me.LabelWordsCaption.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LabelWordsCaption.Location = New System.Drawing.Point(0, 12)
        Me.LabelWordsCaption.Name = "LabelWordsCaption"
        Me.LabelWordsCaption.TabIndex = 24
        Me.LabelWordsCaption.Text = "Words"
        '
        'TrackWords
        '
        Me.TrackWords.Location = New System.Drawing.Point(100, 2)
        Me.TrackWords.Maximum = 8
        Me.TrackWords.Minimum = 3
        Me.TrackWords.Name = "TrackWords"
        Me.TrackWords.Size = New System.Drawing.Size(270, 45)
        Me.TrackWords.TabIndex = 25
        Me.TrackWords.Value = 4
        '
        'ChipWords
        '
        Me.ChipWords.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ChipWords.Location = New System.Drawing.Point(378, 8)
        Me.ChipWords.Name = "ChipWords"
        Me.ChipWords.Size = New System.Drawing.Size(52, 30)
        Me.ChipWords.TabIndex = 26
        Me.ChipWords.Text = "4"
        '
        'LabelSeparatorCaption
        '
        Me.LabelSeparatorCaption.AutoSize = True
        Me.LabelSeparatorCaption.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LabelSeparatorCaption.Location = New System.Drawing.Point(0, 54)
        Me.LabelSeparatorCaption.Name = "LabelSeparatorCaption"
        Me.LabelSeparatorCaption.TabIndex = 27
        Me.LabelSeparatorCaption.Text = "Separator"
        '
        'ComboSeparator
        '
        Me.ComboSeparator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboSeparator.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ComboSeparator.Location = New System.Drawing.Point(100, 50)
        Me.ComboSeparator.Name = "ComboSeparator"
        Me.ComboSeparator.Size = New System.Drawing.Size(180, 25)
        Me.ComboSeparator.TabIndex = 28
        '
        'ToggleCapitalize
        '
        Me.ToggleCapitalize.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ToggleCapitalize.Location = New System.Drawing.Point(0, 82)
        Me.ToggleCapitalize.Name = "ToggleCapitalize"
        Me.ToggleCapitalize.Size = New System.Drawing.Size(190, 28)
        Me.ToggleCapitalize.TabIndex = 29
        Me.ToggleCapitalize.Text = "Capitalize"
        '
        'ToggleAddNumber
        '
        Me.ToggleAddNumber.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ToggleAddNumber.Location = New System.Drawing.Point(180, 82)
        Me.ToggleAddNumber.Name = "ToggleAddNumber"
        Me.ToggleAddNumber.Size = New System.Drawing.Size(190, 28)
        Me.ToggleAddNumber.TabIndex = 30
        Me.ToggleAddNumber.Text = "Add a number"
        '
        'PanelPin
        '
        Me.PanelPin.Controls.Add(Me.LabelPinCaption)
        Me.PanelPin.Controls.Add(Me.TrackPin)
        Me.PanelPin.Controls.Add(Me.ChipPin)
        Me.PanelPin.Location = New System.Drawing.Point(20, 342)
        Me.PanelPin.Name = "PanelPin"
        Me.PanelPin.Size = New System.Drawing.Size(430, 110)
        Me.PanelPin.TabIndex = 31
        Me.PanelPin.Visible = False
        '
        'LabelPinCaption
        '
        Me.LabelPinCaption.AutoSize = True
        Me.LabelPinCaption.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LabelPinCaption.Location = New System.Drawing.Point(0, 12)
        Me.LabelPinCaption.Name = "LabelPinCaption"
        Me.LabelPinCaption.TabIndex = 32
        Me.LabelPinCaption.Text = "Digits"
        '
        'TrackPin
        '
        Me.TrackPin.Location = New System.Drawing.Point(100, 2)
        Me.TrackPin.Maximum = 12
        Me.TrackPin.Minimum = 3
        Me.TrackPin.Name = "TrackPin"
        Me.TrackPin.Size = New System.Drawing.Size(270, 45)
        Me.TrackPin.TabIndex = 33
        Me.TrackPin.Value = 6
        '
        'ChipPin
        '
        Me.ChipPin.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ChipPin.Location = New System.Drawing.Point(378, 8)
        Me.ChipPin.Name = "ChipPin"
        Me.ChipPin.Size = New System.Drawing.Size(52, 30)
        Me.ChipPin.TabIndex = 34
        Me.ChipPin.Text = "6"
        '
        'PanelHint
        '
        Me.PanelHint.Controls.Add(Me.LabelStrengthTitle)
        Me.PanelHint.Controls.Add(Me.TableTimes)
        Me.PanelHint.Controls.Add(Me.LabelBreachTitle)
        Me.PanelHint.Controls.Add(Me.ButtonBreachCheck)
        Me.PanelHint.Controls.Add(Me.LabelPoweredBy)
        Me.PanelHint.Controls.Add(Me.LabelBreachResult)
        Me.PanelHint.Controls.Add(Me.LabelCaution)
        Me.PanelHint.Location = New System.Drawing.Point(510, 88)
        Me.PanelHint.Name = "PanelHint"
        Me.PanelHint.Size = New System.Drawing.Size(470, 478)
        Me.PanelHint.TabIndex = 35
        Me.PanelHint.TabStop = False
        '
        'LabelStrengthTitle
        '
        Me.LabelStrengthTitle.AutoSize = True
        Me.LabelStrengthTitle.Font = New System.Drawing.Font("Segoe UI Semibold", 11.25!, System.Drawing.FontStyle.Bold)
        Me.LabelStrengthTitle.Location = New System.Drawing.Point(20, 160)
        Me.LabelStrengthTitle.Name = "LabelStrengthTitle"
        Me.LabelStrengthTitle.TabIndex = 36
        Me.LabelStrengthTitle.Text = "How Strong Is It?"
        '
        'TableTimes
        '
        Me.TableTimes.ColumnCount = 1
        Me.TableTimes.Location = New System.Drawing.Point(20, 190)
        Me.TableTimes.Name = "TableTimes"
        Me.TableTimes.RowCount = 6
        Me.TableTimes.Size = New System.Drawing.Size(430, 105)
        Me.TableTimes.TabIndex = 37
        '
        'LabelBreachTitle
        '
        Me.LabelBreachTitle.AutoSize = True
        Me.LabelBreachTitle.Font = New System.Drawing.Font("Segoe UI Semibold", 11.25!, System.Drawing.FontStyle.Bold)
        Me.LabelBreachTitle.Location = New System.Drawing.Point(20, 315)
        Me.LabelBreachTitle.Name = "LabelBreachTitle"
        Me.LabelBreachTitle.TabIndex = 38
        Me.LabelBreachTitle.Text = "Check for Breaches"
        '
        'ButtonBreachCheck
        '
        Me.ButtonBreachCheck.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ButtonBreachCheck.Location = New System.Drawing.Point(20, 345)
        Me.ButtonBreachCheck.Name = "ButtonBreachCheck"
        Me.ButtonBreachCheck.Size = New System.Drawing.Size(200, 34)
        Me.ButtonBreachCheck.TabIndex = 39
        Me.ButtonBreachCheck.Text = "Check Now"
        '
        'LabelPoweredBy
        '
        Me.LabelPoweredBy.AutoSize = True
        Me.LabelPoweredBy.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.LabelPoweredBy.Location = New System.Drawing.Point(22, 385)
        Me.LabelPoweredBy.Name = "LabelPoweredBy"
        Me.LabelPoweredBy.TabIndex = 40
        Me.LabelPoweredBy.Tag = "theme:muted"
        Me.LabelPoweredBy.Text = "Powered by Have I Been Pwned"
        '
        'LabelBreachResult
        '
        Me.LabelBreachResult.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LabelBreachResult.Location = New System.Drawing.Point(20, 409)
        Me.LabelBreachResult.Name = "LabelBreachResult"
        Me.LabelBreachResult.Size = New System.Drawing.Size(430, 28)
        Me.LabelBreachResult.TabIndex = 41
        Me.LabelBreachResult.Text = ""
        '
        'LabelCaution
        '
        Me.LabelCaution.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.LabelCaution.Location = New System.Drawing.Point(20, 441)
        Me.LabelCaution.Name = "LabelCaution"
        Me.LabelCaution.Size = New System.Drawing.Size(430, 28)
        Me.LabelCaution.TabIndex = 42
        Me.LabelCaution.Text = ""
        '
        'ButtonGenerate
        '
        Me.ButtonGenerate.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ButtonGenerate.Location = New System.Drawing.Point(20, 578)
        Me.ButtonGenerate.Name = "ButtonGenerate"
        Me.ButtonGenerate.Size = New System.Drawing.Size(200, 34)
        Me.ButtonGenerate.TabIndex = 43
        Me.ButtonGenerate.Tag = "theme:accent"
        Me.ButtonGenerate.Text = "Generate"
        '
        'ButtonCopy
        '
        Me.ButtonCopy.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ButtonCopy.Location = New System.Drawing.Point(232, 578)
        Me.ButtonCopy.Name = "ButtonCopy"
        Me.ButtonCopy.Size = New System.Drawing.Size(200, 34)
        Me.ButtonCopy.TabIndex = 44
        Me.ButtonCopy.Text = "Copy"
        '
        'ButtonClose
        '
        Me.ButtonClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonClose.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ButtonClose.Location = New System.Drawing.Point(880, 578)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(100, 34)
        Me.ButtonClose.TabIndex = 45
        Me.ButtonClose.Text = "Close"
        '
        'PasswordToolsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonClose
        Me.ClientSize = New System.Drawing.Size(1000, 624)
        Me.Controls.Add(Me.LabelToolTitle)
        Me.Controls.Add(Me.LabelDescription)
        Me.Controls.Add(Me.CardGenerate)
        Me.Controls.Add(Me.PanelHint)
        Me.Controls.Add(Me.ButtonGenerate)
        Me.Controls.Add(Me.ButtonCopy)
        Me.Controls.Add(Me.ButtonClose)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = True
        Me.Name = "PasswordToolsForm"
        Me.ShowIcon = True
        Me.ShowInTaskbar = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "IXRORIO | Password Creator and Tester"
        Me.CardGenerate.ResumeLayout(False)
        Me.CardGenerate.PerformLayout()
        Me.PanelRandom.ResumeLayout(False)
        Me.PanelRandom.PerformLayout()
        Me.PanelMemorable.ResumeLayout(False)
        Me.PanelMemorable.PerformLayout()
        Me.PanelPin.ResumeLayout(False)
        Me.PanelPin.PerformLayout()
        Me.PanelHint.ResumeLayout(False)
        Me.PanelHint.PerformLayout()
        CType(Me.TrackLength, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackWords, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackPin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LabelToolTitle As Label
    Friend WithEvents LabelDescription As Label
    Friend WithEvents CardGenerate As CardPanel
    Friend WithEvents LabelBuildTitle As Label
    Friend WithEvents Divider1 As Panel
    Friend WithEvents LabelGeneratedCaption As Label
    Friend WithEvents TextPassword As RichTextBox
    Friend WithEvents CheckShow As CheckBox
    Friend WithEvents MeterStrength As StrengthMeter
    Friend WithEvents LabelVerdict As Label
    Friend WithEvents Divider2 As Panel
    Friend WithEvents LabelStyleCaption As Label
    Friend WithEvents RadioRandom As RadioButton
    Friend WithEvents RadioMemorable As RadioButton
    Friend WithEvents RadioPin As RadioButton
    Friend WithEvents PanelRandom As Panel
    Friend WithEvents LabelLengthCaption As Label
    Friend WithEvents TrackLength As TrackBar
    Friend WithEvents ChipLength As ValueChip
    Friend WithEvents ToggleNumbers As ToggleSwitch
    Friend WithEvents ToggleSymbols As ToggleSwitch
    Friend WithEvents ToggleAmbiguous As ToggleSwitch
    Friend WithEvents PanelMemorable As Panel
    Friend WithEvents LabelWordsCaption As Label
    Friend WithEvents TrackWords As TrackBar
    Friend WithEvents ChipWords As ValueChip
    Friend WithEvents LabelSeparatorCaption As Label
    Friend WithEvents ComboSeparator As ComboBox
    Friend WithEvents ToggleCapitalize As ToggleSwitch
    Friend WithEvents ToggleAddNumber As ToggleSwitch
    Friend WithEvents PanelPin As Panel
    Friend WithEvents LabelPinCaption As Label
    Friend WithEvents TrackPin As TrackBar
    Friend WithEvents ChipPin As ValueChip
    Friend WithEvents PanelHint As Panel
    Friend WithEvents LabelStrengthTitle As Label
    Friend WithEvents TableTimes As TableLayoutPanel
    Friend WithEvents LabelBreachTitle As Label
    Friend WithEvents ButtonBreachCheck As Button
    Friend WithEvents LabelPoweredBy As Label
    Friend WithEvents LabelBreachResult As Label
    Friend WithEvents LabelCaution As Label
    Friend WithEvents ButtonGenerate As Button
    Friend WithEvents ButtonCopy As Button
    Friend WithEvents ButtonClose As Button
End Class
