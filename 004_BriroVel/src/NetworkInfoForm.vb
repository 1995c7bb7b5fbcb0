' Declares the child controls and private state of a designer-generated Windows Forms window:
' labels, buttons, panels, a LinkLabel, a TableLayoutPanel, two Timers, and custom ThroughputGraph
' and UsageListPanel controls. Because the controls are WithEvents fields, methods of the class
' can bind to their events with Handles clauses. After the controls come flags, a cancellation
' source, a counters snapshot and constants, which carry state between calls.
Imports System.Net.NetworkInformation
Imports System.Net.WebSockets
Imports System.Text.Json

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class NetworkInfoForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Container the Windows Forms designer pattern uses to hold non-control components so they can
    ''' be disposed with the form; it is Nothing until assigned.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets methods of this class subscribe through Handles clauses, and assigning a new
    ''' instance to a field moves those subscriptions to that instance.
    ''' </summary>
    Friend WithEvents LinkUsageAllApps As System.Windows.Forms.LinkLabel
    Friend WithEvents LabelUsageLiveTitle As System.Windows.Forms.Label
    Friend WithEvents LabelUsageLiveCaption As System.Windows.Forms.Label
    Friend WithEvents CardUsageLive As System.Windows.Forms.Panel
    Friend WithEvents LabelUsageLiveUpdated As System.Windows.Forms.Label
    Friend WithEvents LabelUsageLiveUpdatedCaption As System.Windows.Forms.Label
    Friend WithEvents LabelUsageLiveCountdown As System.Windows.Forms.Label
    Friend WithEvents ButtonUsageRefresh As System.Windows.Forms.Button
    Friend WithEvents ListUsageLive As UsageListPanel
    ''' <summary>
    ''' A System.Windows.Forms.Timer raises Tick on the UI thread, so a Tick handler can update
    ''' labels without marshalling.
    ''' </summary>
    Friend WithEvents TimerUsage As System.Windows.Forms.Timer
    Friend WithEvents LabelSpeedCardTitle As System.Windows.Forms.Label
    Friend WithEvents LabelDetailsCardTitle As System.Windows.Forms.Label
    Friend WithEvents ButtonOpenConnections As System.Windows.Forms.Button
    Friend WithEvents LabelThroughput As System.Windows.Forms.Label
    Friend WithEvents LabelScale As System.Windows.Forms.Label
    Friend WithEvents LabelWindow As System.Windows.Forms.Label
    Friend WithEvents LabelZero As System.Windows.Forms.Label
    Friend WithEvents LabelLegendSend As System.Windows.Forms.Label
    Friend WithEvents LabelLegendReceive As System.Windows.Forms.Label
    Friend WithEvents LabelAdapterCaption As System.Windows.Forms.Label
    Friend WithEvents LabelAdapterValue As System.Windows.Forms.Label
    Friend WithEvents LabelTypeCaption As System.Windows.Forms.Label
    Friend WithEvents LabelTypeValue As System.Windows.Forms.Label
    Friend WithEvents LabelTrafficTitle As System.Windows.Forms.Label
    Friend WithEvents GraphTraffic As ThroughputGraph
    Friend WithEvents LabelTrafficDown As System.Windows.Forms.Label
    Friend WithEvents LabelTrafficUp As System.Windows.Forms.Label
    Friend WithEvents TimerTraffic As System.Windows.Forms.Timer
    Friend WithEvents LabelOnlineStatus As System.Windows.Forms.Label
    Friend WithEvents TableInfo As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LabelIpCaption As System.Windows.Forms.Label
    Friend WithEvents LabelIpValue As System.Windows.Forms.Label
    Friend WithEvents LabelSubnetCaption As System.Windows.Forms.Label
    Friend WithEvents LabelSubnetValue As System.Windows.Forms.Label
    Friend WithEvents LabelGatewayCaption As System.Windows.Forms.Label
    Friend WithEvents LabelGatewayValue As System.Windows.Forms.Label
    Friend WithEvents LabelDns1Caption As System.Windows.Forms.Label
    Friend WithEvents LabelDns1Value As System.Windows.Forms.Label
    Friend WithEvents LabelDns2Caption As System.Windows.Forms.Label
    Friend WithEvents LabelDns2Value As System.Windows.Forms.Label
    Friend WithEvents ButtonClose As System.Windows.Forms.Button

    ''' <summary>
    ''' Each instance Boolean starts as False on every newly created window.
    ''' </summary>
    Private _onlineCheckBusy As Boolean
    ''' <summary>
    ''' Nothing until assigned; a CancellationTokenSource holds disposable resources.
    ''' </summary>
    Private _speedCts As Threading.CancellationTokenSource
    Private _speedRunning As Boolean
    Private _lastCounters As NetworkInfoService.TrafficCounters
    ''' <summary>
    ''' Shared, so one value serves every NetworkInfoForm instance: once set True it stays True for
    ''' the application domain's lifetime, unlike the per-window flags.
    ''' </summary>
    Private Shared _toolsHintShown As Boolean
    Private _usageStarted As Boolean
    ''' <summary>
    ''' Const values are fixed at compile time and inlined wherever they are used.
    ''' </summary>
    Private Const UsageRowCount As Integer = 5
    Private Const LiveUsageSeconds As Integer = 60
    Private _usageBusy As Boolean
    Private Const NotAvailable As String = "Not Available"
    Private _repairRunning As Boolean

End Class
