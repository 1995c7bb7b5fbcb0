Imports System.Globalization

''' <summary>
''' Whether this copy of Windows still gets Microsoft's updates: its build number and installation
''' type as the registry gives them, Extended Security Updates enrolment, and the end-of-support
''' date Microsoft publishes for each build.
''' </summary>
Friend Module WindowsLifecycleService

    Friend Enum SupportState
        Unknown
        InSupport
        Expired
        PreRelease
    End Enum

    Friend NotInheritable Class SupportStatus
        Friend Property State As SupportState
        ''' <summary>The one line on the Home card.</summary>
        Friend Property DashboardText As String = ""
        Friend Property StatusText As String = ""
        Friend Property UsingEsu As Boolean
        ''' <summary>Nothing for a preview build or a build not in the list.</summary>
        Friend Property EndOfSupport As Date?
    End Class

    ' Builds from this one on are Insider previews, which have no end date.
    Private Const FirstPreviewBuild As Integer = 26201
    ' Windows 10 22H2, the build Extended Security Updates carry on until EsuEnd.
    Private Const EsuBuild As Integer = 19045
    Private ReadOnly EsuEnd As Date = #10/12/2027#
    Private Const LifecycleUrl As String = "https://learn.microsoft.com/en-us/lifecycle/products/"

    ' End of support by build; ServerEnd holds the builds whose server edition ends on another day.
    Private ReadOnly BuildEnd As New Dictionary(Of Integer, Date) From {
        {26200, #10/17/2027#}, {26100, #10/13/2026#}, {22631, #11/11/2025#}, {22621, #10/8/2024#},
        {22000, #10/10/2023#}, {20348, #10/14/2031#}, {19045, #10/14/2025#}, {19044, #6/13/2023#},
        {19043, #12/13/2022#}, {19042, #5/10/2022#}, {19041, #12/14/2021#}, {18363, #5/11/2021#},
        {18362, #12/8/2020#}, {17763, #11/10/2020#}, {17134, #11/12/2019#}, {16299, #4/9/2019#},
        {15063, #10/9/2018#}, {14393, #4/10/2018#}, {10586, #10/10/2017#}, {10240, #5/9/2017#},
        {9600, #1/10/2023#}, {9200, #1/12/2016#}, {7601, #1/14/2020#}, {7600, #4/9/2013#}}
    Private ReadOnly ServerEnd As New Dictionary(Of Integer, Date) From {
        {26100, #11/14/2034#}, {17763, #1/9/2024#}, {9600, #10/10/2023#}}

    Private Function CurrentBuild() As Integer
        Dim build As Integer
        Integer.TryParse(DeviceInfoService.GetOsBuild(), build)
        Return build
    End Function

    Friend Function GetCurrentStatus() As SupportStatus
        Dim build = CurrentBuild()
        Dim status As New SupportStatus
        If build >= FirstPreviewBuild Then
            status.State = SupportState.PreRelease
            status.DashboardText = "Your copy of Windows is a Pre-Release version"
            status.StatusText = "Preview build " & build.ToString(CultureInfo.InvariantCulture)
            Return status
        End If

        status.UsingEsu = build = EsuBuild AndAlso DeviceInfoService.IsEsuEnrolled()
        Dim endDate As Date
        If status.UsingEsu Then
            endDate = EsuEnd
        ElseIf Not (DeviceInfoService.IsServerOs() AndAlso ServerEnd.TryGetValue(build, endDate)) AndAlso
               Not BuildEnd.TryGetValue(build, endDate) Then
            status.DashboardText = "Windows support status unknown"
            Return status
        End If

        status.EndOfSupport = endDate
        Dim shown = endDate.ToString("MM.dd.yyyy", CultureInfo.InvariantCulture)
        ' Counted in calendar days: the end date itself is the last day in support.
        Dim days = (endDate - Date.Today).Days
        If days >= 0 Then
            status.State = SupportState.InSupport
            status.DashboardText = "Your copy of Windows is Current" & If(status.UsingEsu, " (ESU)", "")
            status.StatusText = $"In Support for {days:N0} {If(days = 1, "Day", "Days")} | {shown}"
        Else
            status.State = SupportState.Expired
            status.DashboardText = "Your copy of Windows has Expired"
            status.StatusText = "Support Ended on " & shown
        End If
        Return status
    End Function

    ''' <summary>Microsoft's lifecycle page for this version of Windows.</summary>
    Friend Function GetSupportInfoUrl() As String
        Dim build = CurrentBuild()
        Select Case build
            Case 7600, 7601 : Return LifecycleUrl & "windows-7"
            Case 9200 : Return LifecycleUrl & "windows-8"
            Case 9600 : Return LifecycleUrl & "windows-81"
            Case 26100 : Return LifecycleUrl & If(DeviceInfoService.IsServerOs(), "windows-server-2025", "windows-11-home-and-pro")
            Case 22000, 22621, 22631, 26200 : Return LifecycleUrl & "windows-11-home-and-pro"
            Case Else : Return LifecycleUrl & "windows-10-home-and-pro"
        End Select
    End Function

    ''' <summary>The Extended Security Updates page for Windows 10 22H2; "" for every other build.</summary>
    Friend Function GetEsuInfoUrl() As String
        Return If(CurrentBuild() = EsuBuild, "https://www.microsoft.com/en-us/windows/extended-security-updates", "")
    End Function

End Module
