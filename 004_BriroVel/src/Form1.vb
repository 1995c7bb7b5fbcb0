Imports System.Management
Imports System.Media
Imports System.Net
Imports Microsoft.WindowsAPICodePack.Dialogs
Imports System.Text
Imports System.Windows.Forms.VisualStyles
Imports System.IO.Compression
Imports System.Drawing.Drawing2D

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Form1
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' This binds to the same kernel32 entry point, GetPrivateProfileStringA, as
    ''' GetPrivateProfileString below. Both names behave identically. Because this is the ANSI form,
    ''' strings are converted through the system code page, so characters outside it may not survive
    ''' a write and read.
    ''' </summary>
    Private Declare Function GetPrivateProfileStringA Lib "kernel32" _
    Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, _
    ByVal lpKeyName As String, ByVal lpDefault As String, _
    ByVal lpReturnedString As System.Text.StringBuilder, _
    ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' The return value is the number of characters copied, not counting the terminating null. If
    ''' the value does not fit, it is truncated and the result is nSize - 1. For example, with nSize
    ''' 8 and a stored value of ABCDEFGHIJ, the buffer gets ABCDEFG and the call returns 7. nSize
    ''' must not exceed the StringBuilder's Capacity.
    ''' </summary>
    Private Declare Function GetPrivateProfileString Lib "kernel32.dll" Alias _
    "GetPrivateProfileStringA" (ByVal lpApplicationName As String, _
    ByVal lpKeyName As String, ByVal lpDefault As String, _
    ByVal lpReturnedString As System.Text.StringBuilder, _
    ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' This returns 0 on failure, for example when the file or its folder cannot be written, and
    ''' nonzero on success. It creates the file and the section if they do not exist. Passing
    ''' Nothing as lpString deletes the key, and passing Nothing as lpKeyName deletes the whole
    ''' section.
    ''' </summary>
    Private Declare Function WritePrivateProfileString Lib "kernel32.dll" Alias _
    "WritePrivateProfileStringA" (ByVal lpApplicationName As String, _
    ByVal lpKeyName As String, ByVal lpString As String, _
    ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' When the key is absent, this returns nDefault. For example, with nDefault 5 and no such key,
    ''' the result is 5. Only the leading digits of the stored text are read, so a value of 12abc
    ''' gives 12.
    ''' </summary>
    Private Declare Function GetPrivateProfileInt Lib "kernel32.dll" Alias _
    "GetPrivateProfileIntA" (ByVal lpApplicationName As String, _
    ByVal lpKeyName As String, ByVal nDefault As Integer, _
    ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' This uses the same WritePrivateProfileStringA entry point as WritePrivateProfileString, but
    ''' takes Integer parameters so that 0 can be passed where the API expects a null pointer.
    ''' Calling it with section, key and value all 0 and a file name makes the system write out any
    ''' cached copy of that INI file. Another reader of the file then sees the changes.
    ''' </summary>
    Private Declare Function FlushPrivateProfileString Lib "kernel32.dll" Alias _
    "WritePrivateProfileStringA" (ByVal lpApplicationName As Integer, _
    ByVal lpKeyName As Integer, ByVal lpString As Integer, _
    ByVal lpFileName As String) As Integer
    Private strFilename As String
    Private uriSource As Uri
    Private fileDestination As String
    ''' <summary>
    ''' A Long holds byte counts well beyond 2 GB, which an Integer cannot.
    ''' </summary>
    Private currBytes As Long
    Private prevBytes As Long
    Private startTime As Long
    ''' <summary>
    ''' TimeSpan is a value type. It is never Nothing and starts as TimeSpan.Zero until it is
    ''' assigned.
    ''' </summary>
    Private elapsedTime As TimeSpan
    Private timeLeft As TimeSpan
    ''' <summary>
    ''' Dividing a Double by zero gives Infinity or NaN instead of throwing. Passing such a value to
    ''' TimeSpan.FromSeconds throws, so a zero speed has to be caught before a time-left figure is
    ''' built from it.
    ''' </summary>
    Private timeLeftAverage As Double
    ''' <summary>
    ''' LinearGradientBrush holds a GDI+ resource. Dispose the old brush before assigning a new one,
    ''' or each replacement leaves one undisposed until finalization.
    ''' </summary>
    Private gradientBrush As LinearGradientBrush

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are WithEvents, assigning a different object to one detaches its
    ''' Handles methods from the old object and attaches them to the new one. Renaming a field
    ''' breaks every Handles clause and designer line that names it.
    ''' </summary>
    Friend WithEvents Label98 As Label
    Friend WithEvents Label99 As Label
    ''' <summary>
    ''' A LinkLabel only raises LinkClicked. It opens nothing by itself and does not mark the link
    ''' visited unless LinkVisited is set.
    ''' </summary>
    Friend WithEvents LinkLabel1 As LinkLabel
    Friend WithEvents Label1 As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Label7 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Label17 As Label
    Friend WithEvents Label20 As Label
    ''' <summary>
    ''' TextChanged fires for assignments made in code as well as for typing. Filling boxes from
    ''' saved settings therefore runs the same handlers a user edit would.
    ''' </summary>
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents TextBox2 As TextBox
    Friend WithEvents TextBox3 As TextBox
    Friend WithEvents Button1 As Button
    Friend WithEvents Label22 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents TextBox4 As TextBox
    Friend WithEvents Label23 As Label
    Friend WithEvents Label25 As Label
    Friend WithEvents TextBox5 As TextBox
    Friend WithEvents Label26 As Label
    Friend WithEvents TextBox6 As TextBox
    Friend WithEvents Button2 As Button
    ''' <summary>
    ''' Tick handlers for these timers run on the window's thread, so they can update controls
    ''' directly. Ticks never overlap one another, but a slow handler freezes the whole window while
    ''' it runs.
    ''' </summary>
    Friend WithEvents Timer1 As Timer
    Friend WithEvents Label28 As Label
    Friend WithEvents Label29 As Label
    Friend WithEvents Label30 As Label
    Friend WithEvents Label31 As Label
    Friend WithEvents Timer2 As Timer
    Friend WithEvents TextBox8 As TextBox
    Friend WithEvents Label32 As Label
    Friend WithEvents Button3 As Button
    Friend WithEvents Button4 As Button
    Friend WithEvents TextBox9 As TextBox
    Friend WithEvents Label33 As Label
    Friend WithEvents TextBox10 As TextBox
    Friend WithEvents Label34 As Label
    Friend WithEvents Label35 As Label
    Friend WithEvents TextBox11 As TextBox
    Friend WithEvents TextBox12 As TextBox
    Friend WithEvents Label36 As Label
    Friend WithEvents TextBox13 As TextBox
    Friend WithEvents Label37 As Label
    Friend WithEvents TextBox14 As TextBox
    Friend WithEvents Label38 As Label
    Friend WithEvents Label39 As Label
    Friend WithEvents TextBox15 As TextBox
    Friend WithEvents Button5 As Button
    Friend WithEvents Timer3 As Timer
    Friend WithEvents Button6 As Button
    Friend WithEvents TextBox16 As TextBox
    Friend WithEvents Label40 As Label
    Friend WithEvents Button7 As Button
    Friend WithEvents Timer4 As Timer
    Friend WithEvents Timer5 As Timer
    Friend WithEvents Label15 As Label
    Friend WithEvents Button8 As Button
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Label43 As Label
    Friend WithEvents Label42 As Label
    Friend WithEvents Label41 As Label
    ''' <summary>
    ''' Setting Value outside MinDate to MaxDate throws ArgumentOutOfRangeException, so a date read
    ''' back from a file has to be checked first.
    ''' </summary>
    Friend WithEvents DateTimePicker1 As DateTimePicker
    Friend WithEvents Button10 As Button
    Friend WithEvents Button9 As Button
    ''' <summary>
    ''' CheckedChanged fires when Checked is set in code as well as on a click. Restoring a saved
    ''' state therefore runs the handler too.
    ''' </summary>
    Friend WithEvents CheckBox3 As CheckBox
    Friend WithEvents CheckBox2 As CheckBox
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents Label44 As Label
    Friend WithEvents Label45 As Label
    Friend WithEvents Label46 As Label
    Friend WithEvents Label47 As Label
    Friend WithEvents CheckBox4 As CheckBox
    Friend WithEvents Button11 As Button
    Friend WithEvents Label48 As Label
    Friend WithEvents Panel4 As Panel
    Friend WithEvents Button12 As Button
    Friend WithEvents Panel5 As Panel
    Friend WithEvents Label53 As Label
    Friend WithEvents Label51 As Label
    Friend WithEvents Label50 As Label
    Friend WithEvents Label54 As Label
    Friend WithEvents Label55 As Label
    Friend WithEvents Panel6 As Panel
    Friend WithEvents LinkLabel2 As LinkLabel
    Friend WithEvents Label58 As Label
    Friend WithEvents Label57 As Label
    Friend WithEvents Label56 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents LinkLabel3 As LinkLabel
    Friend WithEvents Label61 As Label
    Friend WithEvents Label60 As Label
    Friend WithEvents Label64 As Label
    Friend WithEvents Label63 As Label
    Friend WithEvents Panel7 As Panel
    Friend WithEvents LinkLabel6 As LinkLabel
    Friend WithEvents Label74 As Label
    Friend WithEvents Label65 As Label
    Friend WithEvents Label66 As Label
    Friend WithEvents Panel8 As Panel
    Friend WithEvents Label70 As Label
    Friend WithEvents Label69 As Label
    Friend WithEvents Label68 As Label
    Friend WithEvents Label67 As Label
    Friend WithEvents Label59 As Label
    Friend WithEvents Button20 As Button
    Friend WithEvents Button18 As Button
    Friend WithEvents Button17 As Button
    Friend WithEvents Button16 As Button
    Friend WithEvents Label77 As Label
    Friend WithEvents Label72 As Label
    Friend WithEvents Label76 As Label
    Friend WithEvents Label75 As Label
    Friend WithEvents Button14 As Button
    Friend WithEvents TextBox17 As TextBox
    Friend WithEvents Label175 As Label
    Friend WithEvents Label174 As Label
    Friend WithEvents Label171 As Label
    Friend WithEvents Label170 As Label
    Friend WithEvents Label169 As Label
    Friend WithEvents Label168 As Label
    Friend WithEvents Label165 As Label
    Friend WithEvents Label164 As Label
    Friend WithEvents Label163 As Label
    Friend WithEvents Label161 As Label
    Friend WithEvents Label159 As Label
    Friend WithEvents Label158 As Label
    Friend WithEvents Label157 As Label
    Friend WithEvents Label156 As Label
    Friend WithEvents Label155 As Label
    Friend WithEvents Label154 As Label
    Friend WithEvents Label153 As Label
    Friend WithEvents Label152 As Label
    Friend WithEvents Label151 As Label
    Friend WithEvents Label150 As Label
    Friend WithEvents Label149 As Label
    Friend WithEvents Label148 As Label
    Friend WithEvents Label147 As Label
    Friend WithEvents Label146 As Label
    Friend WithEvents Label145 As Label
    Friend WithEvents Label144 As Label
    Friend WithEvents Button27 As Button
    Friend WithEvents Button29 As Button
    Friend WithEvents Button28 As Button
    Friend WithEvents Panel16 As Panel
    Friend WithEvents Button31 As Button
    Friend WithEvents Button30 As Button
    Friend WithEvents Button32 As Button
    Friend WithEvents Button33 As Button
    Friend WithEvents Button34 As Button
    Friend WithEvents Button35 As Button
    Friend WithEvents Button36 As Button
    Friend WithEvents Button37 As Button
    Friend WithEvents Button38 As Button
    Friend WithEvents Label160 As Label
    Friend WithEvents Label162 As Label
    Friend WithEvents TextBox29 As TextBox
    Friend WithEvents Label176 As Label
    Friend WithEvents TextBox30 As TextBox
    Friend WithEvents Label177 As Label
    Friend WithEvents TextBox31 As TextBox
    Friend WithEvents Label178 As Label
    Friend WithEvents Timer8 As Timer
    Friend WithEvents Panel17 As Panel
    Friend WithEvents Label182 As Label
    Friend WithEvents Button42 As Button
    Friend WithEvents Button41 As Button
    Friend WithEvents Button49 As Button
    Friend WithEvents Button48 As Button
    Friend WithEvents Button47 As Button
    Friend WithEvents Button46 As Button
    Friend WithEvents Label180 As Label
    Friend WithEvents Button45 As Button
    Friend WithEvents Button44 As Button
    Friend WithEvents Button51 As Button
    Friend WithEvents Button50 As Button
    Friend WithEvents Panel18 As Panel
    Friend WithEvents Label183 As Label
    Friend WithEvents Button53 As Button
    Friend WithEvents Timer61 As Timer
    Friend WithEvents Label307 As Label
    Friend WithEvents Label327 As Label
    Friend WithEvents Label326 As Label
    Friend WithEvents Button147 As Button
    Friend WithEvents Label316 As Label
    Friend WithEvents Button148 As Button
    Friend WithEvents Button152 As Button
    Friend WithEvents Label321 As Label
    Friend WithEvents Label328 As Label
    Friend WithEvents Label330 As Label
    Friend WithEvents Label329 As Label
    Friend WithEvents Label331 As Label
    Friend WithEvents Label332 As Label
    Friend WithEvents Button153 As Button
    Friend WithEvents Button154 As Button
    Friend WithEvents Panel44 As Panel
    Friend WithEvents Label333 As Label
    Friend WithEvents Label334 As Label
    Friend WithEvents Label339 As Label
    Friend WithEvents Panel49 As Panel
    Friend WithEvents Panel48 As Panel
    Friend WithEvents Label338 As Label
    Friend WithEvents Panel50 As Panel
    Friend WithEvents Label340 As Label
    Friend WithEvents Panel46 As Panel
    Friend WithEvents Label341 As Label
    Friend WithEvents Panel51 As Panel
    Friend WithEvents Label342 As Label
    Friend WithEvents Panel52 As Panel
    Friend WithEvents Label343 As Label
    Friend WithEvents Label344 As Label
    Friend WithEvents Label345 As Label
    Friend WithEvents TextBox36 As TextBox
    Friend WithEvents Label79 As Label
    Friend WithEvents Label317 As Label
    Friend WithEvents Label346 As Label
    Friend WithEvents Label347 As Label
    Friend WithEvents Label348 As Label
    Friend WithEvents Label349 As Label
    Friend WithEvents Label350 As Label
    Friend WithEvents Label351 As Label
    Friend WithEvents Label337 As Label
    Friend WithEvents Label336 As Label
    Friend WithEvents Label335 As Label
    Friend WithEvents Label352 As Label
    Friend WithEvents Timer62 As Timer
    Friend WithEvents Label353 As Label
    Friend WithEvents Label354 As Label
    Friend WithEvents Label355 As Label
    Friend WithEvents Button150 As Button
    Friend WithEvents Timer63 As Timer
    Friend WithEvents Label356 As Label
    Friend WithEvents Panel26 As Panel
    Friend WithEvents Label257 As Label
    Friend WithEvents Button151 As Button
    Friend WithEvents Label357 As Label
    Friend WithEvents Label358 As Label
    Friend WithEvents Label359 As Label
    Friend WithEvents Button155 As Button
    Friend WithEvents Label360 As Label
    Friend WithEvents Label361 As Label
    Friend WithEvents Label362 As Label
    Friend WithEvents ProgressBar16 As ProgressBar
    Friend WithEvents Timer64 As Timer
    Friend WithEvents Button157 As Button
    Friend WithEvents Label363 As Label
    Friend WithEvents Label142 As Label
    Friend WithEvents Label364 As Label
    Friend WithEvents Label365 As Label
    Friend WithEvents Button158 As Button
    Friend WithEvents Label366 As Label
    Friend WithEvents Label367 As Label
    Friend WithEvents Button160 As Button
    Friend WithEvents Button159 As Button
    Friend WithEvents TextBox37 As TextBox
    Friend WithEvents ListBox2 As ListBox
    Friend WithEvents Button161 As Button
    Friend WithEvents Button162 As Button
    Friend WithEvents ProgressBar17 As ProgressBar
    Friend WithEvents Timer65 As Timer
    Friend WithEvents Button163 As Button
    Friend WithEvents Label369 As Label
    Friend WithEvents Label179 As Label
    Friend WithEvents Button165 As Button
    Friend WithEvents Label394 As Label
    Friend WithEvents Button146 As Button
    Friend WithEvents Label397 As Label
    Friend WithEvents Label399 As Label
    Friend WithEvents Timer66 As Timer
    Friend WithEvents Label405 As Label
    Friend WithEvents Label404 As Label
    Friend WithEvents Label403 As Label
    Friend WithEvents Label402 As Label
    Friend WithEvents Label401 As Label
    Friend WithEvents Label400 As Label
    Friend WithEvents Label406 As Label
    Friend WithEvents Timer30 As Timer
    Friend WithEvents Button164 As Button
    Friend WithEvents Button156 As Button
    Friend WithEvents Button168 As Button
    Friend WithEvents Label167 As Label
    Friend WithEvents Label166 As Label
    Friend WithEvents Button169 As Button
    Friend WithEvents Panel54 As Panel
    Friend WithEvents Label407 As Label
    Friend WithEvents Label408 As Label
    Friend WithEvents Button170 As Button
    Friend WithEvents Label370 As Label
    Friend WithEvents Label368 As Label
    Friend WithEvents Label371 As Label
    Friend WithEvents Label372 As Label
    Friend WithEvents Label227 As Label
    Friend WithEvents Label373 As Label
    Friend WithEvents Timer19 As Timer
    Friend WithEvents Button166 As Button
    Friend WithEvents Button167 As Button
    Friend WithEvents Button171 As Button
    Friend WithEvents Button172 As Button
    Friend WithEvents FlowLayoutPanel3 As FlowLayoutPanel
    Friend WithEvents Timer20 As Timer
    Friend WithEvents Button173 As Button
    Friend WithEvents Panel53 As Panel
    Friend WithEvents Button174 As Button
    Friend WithEvents Button175 As Button
    Friend WithEvents Button176 As Button
    Friend WithEvents Button177 As Button
    Friend WithEvents Button179 As Button
    Friend WithEvents Button178 As Button
    Friend WithEvents LinkLabel4 As LinkLabel
    Friend WithEvents Label91 As Label
    Friend WithEvents FlowLayoutPanel4 As FlowLayoutPanel
    Friend WithEvents Panel55 As Panel
    Friend WithEvents Label374 As Label
    Friend WithEvents Button180 As Button
    Friend WithEvents Label375 As Label
    Friend WithEvents Timer21 As Timer
#End Region

End Class
