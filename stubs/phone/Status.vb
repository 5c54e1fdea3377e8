' Stand-in for the phone's status library (Microsoft.WindowsMobile.Status). The phone is a device
' this machine lacks. Its state is the text file phone.txt beside the program, one name=value a
' line, read on every call, so that it can be changed from outside while the program runs:
'   incomingcall=True       a call is ringing
'   callernumber=23456789   its number; empty or absent for a call with no caller ID
'   talking=False           a call is being talked on
'   battery=Normal          Normal, Low or Critical
'   wifi=False, roaming=False, sync=False
'   ringtone=...            any change raises the ring tone notification (74)
'   clock=...               any change raises the time notification (37), as each new minute does
'   contact=Name|91234567   one line a contact
' When a value changes, Changed is raised for the SystemState objects that watch it, on the thread
' that created them.
Imports System.IO
Imports System.Threading

Namespace Microsoft.WindowsMobile.Status

    ''' <summary>
    ''' Only three of the library's many system properties are defined here.
    ''' </summary>
    Public Enum SystemProperty
        TimeChange = 37
        IncomingCall = 73
        RingTone = 74
    End Enum

    ''' <summary>
    ''' The library's BatteryState is a set of flags that also has NotPresent and Charging; here a
    ''' state is one of three plain values.
    ''' </summary>
    Public Enum BatteryState
        Normal
        Low
        Critical
    End Enum

    Public Enum ActiveSyncStatus
        None
        Synchronizing
    End Enum

    ''' <summary>
    ''' Unlike the library's ChangeEventArgs, these carry no NewValue, so a handler must read the
    ''' property again.
    ''' </summary>
    Public Class ChangeEventArgs
        Inherits EventArgs
    End Class

    Public Class SystemState
        Private ReadOnly watched As SystemProperty
        Private ReadOnly creator As SynchronizationContext

        Public Event Changed(ByVal sender As Object, ByVal args As ChangeEventArgs)

        Public Sub New(ByVal watchedProperty As SystemProperty)
            watched = watchedProperty
            creator = SynchronizationContext.Current
            PhoneState.Watch(Me)
        End Sub

        Friend ReadOnly Property WatchedProperty() As SystemProperty
            Get
                Return watched
            End Get
        End Property

        Friend Sub Raise()
            If creator Is Nothing Then
                RaiseEvent Changed(Me, New ChangeEventArgs)
            Else
                Try
                    creator.Post(Sub(state) RaiseEvent Changed(Me, New ChangeEventArgs), Nothing)
                Catch ex As InvalidOperationException
                    ' The thread that made this object has closed its windows.
                End Try
            End If
        End Sub

        Public Shared ReadOnly Property PhoneIncomingCall() As Boolean
            Get
                Return PhoneState.Value("incomingcall") = "True"
            End Get
        End Property

        Public Shared ReadOnly Property PhoneIncomingCallerNumber() As String
            Get
                Return PhoneState.Value("callernumber")
            End Get
        End Property

        Public Shared ReadOnly Property PhoneIncomingCallerContact() As PocketOutlook.Contact
            Get
                Return PhoneState.ContactOf(PhoneState.Value("callernumber"))
            End Get
        End Property

        Public Shared ReadOnly Property PhoneIncomingCallerName() As String
            Get
                Dim caller As PocketOutlook.Contact = PhoneIncomingCallerContact
                If caller Is Nothing Then Return ""
                Return caller.Name
            End Get
        End Property

        Public Shared ReadOnly Property PhoneCallTalking() As Boolean
            Get
                Return PhoneState.Value("talking") = "True"
            End Get
        End Property

        Public Shared ReadOnly Property PowerBatteryState() As BatteryState
            Get
                Dim battery As String = PhoneState.Value("battery")
                If battery = "" Then Return BatteryState.Normal
                Return CType([Enum].Parse(GetType(BatteryState), battery, True), BatteryState)
            End Get
        End Property

        Public Shared ReadOnly Property ActiveSyncStatus() As ActiveSyncStatus
            Get
                If PhoneState.Value("sync") = "True" Then Return Status.ActiveSyncStatus.Synchronizing
                Return Status.ActiveSyncStatus.None
            End Get
        End Property

        Public Shared ReadOnly Property WiFiStateConnected() As Boolean
            Get
                Return PhoneState.Value("wifi") = "True"
            End Get
        End Property

        Public Shared ReadOnly Property PhoneRoaming() As Boolean
            Get
                Return PhoneState.Value("roaming") = "True"
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Reads phone.txt and watches it for changes.
    ''' </summary>
    Friend Module PhoneState
        Private ReadOnly watchers As New List(Of SystemState)
        Private poller As Timer
        Private lastLines As New Dictionary(Of String, String)
        Private lastMinute As Integer

        Friend ReadOnly Property FilePath() As String
            Get
                Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "phone.txt")
            End Get
        End Property

        ''' <summary>
        ''' Each name's last value; contact lines are kept together under "contact".
        ''' </summary>
        Friend Function ReadAll() As Dictionary(Of String, String)
            Dim values As New Dictionary(Of String, String)
            Dim lines() As String = New String() {}
            For attempt As Integer = 1 To 5
                Try
                    If File.Exists(FilePath) Then lines = File.ReadAllLines(FilePath)
                    Exit For
                Catch ex As IOException
                    Thread.Sleep(20)
                End Try
            Next
            For Each line As String In lines
                Dim equals As Integer = line.IndexOf("="c)
                If equals <= 0 OrElse line.StartsWith("#") Then Continue For
                Dim name As String = line.Substring(0, equals).Trim.ToLowerInvariant
                Dim value As String = line.Substring(equals + 1).Trim
                If name = "contact" AndAlso values.ContainsKey(name) Then value = values(name) & vbLf & value
                values(name) = value
            Next
            Return values
        End Function

        Friend Function Value(ByVal name As String) As String
            Dim values As Dictionary(Of String, String) = ReadAll()
            If values.ContainsKey(name) Then Return values(name)
            Return ""
        End Function

        Friend Function ContactOf(ByVal number As String) As PocketOutlook.Contact
            Dim digits As String = PocketOutlook.Contact.Digits(number)
            If digits = "" Then Return Nothing
            For Each person As PocketOutlook.Contact In PocketOutlook.Contact.All()
                If PocketOutlook.Contact.Digits(person.Number) = digits Then Return person
            Next
            Return Nothing
        End Function

        Friend Sub Watch(ByVal state As SystemState)
            SyncLock watchers
                watchers.Add(state)
                If poller Is Nothing Then
                    lastLines = ReadAll()
                    lastMinute = Now.Minute
                    ' Changes are found by rereading phone.txt every 200 ms, so Changed comes up
                    ' to that long after an edit, and only for incoming call, ring tone and time;
                    ' the library is notified by the system.
                    poller = New Timer(AddressOf Poll, Nothing, 200, 200)
                End If
            End SyncLock
        End Sub

        Private Sub Poll(ByVal unused As Object)
            Dim changed As New List(Of SystemProperty)
            Dim raised As New List(Of SystemState)
            SyncLock watchers
                Dim current As Dictionary(Of String, String) = ReadAll()
                For Each name As String In New String() {"incomingcall", "callernumber", "ringtone", "clock"}
                    Dim before As String = If(lastLines.ContainsKey(name), lastLines(name), "")
                    Dim after As String = If(current.ContainsKey(name), current(name), "")
                    If before <> after Then changed.Add(PropertyOf(name))
                Next
                lastLines = current
                If Now.Minute <> lastMinute Then
                    lastMinute = Now.Minute
                    changed.Add(SystemProperty.TimeChange)
                End If
                raised = watchers.FindAll(Function(state) changed.Contains(state.WatchedProperty))
            End SyncLock
            For Each state As SystemState In raised
                state.Raise()
            Next
        End Sub

        Private Function PropertyOf(ByVal name As String) As SystemProperty
            Select Case name
                Case "ringtone" : Return SystemProperty.RingTone
                Case "clock" : Return SystemProperty.TimeChange
                Case Else : Return SystemProperty.IncomingCall
            End Select
        End Function
    End Module

End Namespace
