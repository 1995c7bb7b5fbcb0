''' <summary>
''' Holds shared definitions: the list of application sections, the size constants for stacked
''' buttons, and an interface for views that can be refreshed.
''' </summary>
Friend Enum AppSection
    ''' <summary>
    ''' Home is pinned to 0 and each later member counts up by one, so About is 15.
    ''' </summary>
    Home = 0
    ObteRia
    SystemUpkeep
    SoftwareUpgrades
    MelmeRio
    Alerts
    Subscription
    Warranty
    ComputerServices
    DeviceInfo
    ContactUs
    Notes
    Backup
    WindowsInfo
    HelpInfo
    About
End Enum
Friend Module UiMetrics
    Friend Const StackedButtonWidth As Integer = 180
    Friend Const StackedButtonHeight As Integer = 34
End Module
Friend Interface IRefreshableView
    Sub RefreshView()
End Interface
