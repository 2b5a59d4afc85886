' Stand-in for the Ozeki VoIP SIP SDK softphone (Ozeki.VoIP), a commercial Windows library. Only the
' members the code calls. There is no SIP engine here, so no line ever registers: registering a line
' reports RegistrationRequested and then Error, and a started call ends in Error. The SDK licence
' is never accepted.
Imports Ozeki.Media.Codec

Namespace Ozeki.VoIP

    Public Enum RegState
        NotRegistered
        RegistrationRequested
        RegistrationSucceeded
        UnregRequested
        UnregSucceeded
        [Error]
    End Enum

    Public Enum CallState
        Unknown
        Setup
        Ringing
        Forwarding
        Queued
        Answered
        InCall
        LocalHeld
        RemoteHeld
        BothHeld
        Transferring
        Redirected
        Completed
        Rejected
        Cancelled
        Busy
        NotFound
        [Error]
    End Enum

    Public Enum DtmfNamedEvents
        Dtmf0
        Dtmf1
        Dtmf2
        Dtmf3
        Dtmf4
        Dtmf5
        Dtmf6
        Dtmf7
        Dtmf8
        Dtmf9
        DtmfStar
        DtmfHashMark
    End Enum

    Public Enum DtmfSignalingMode
        InBand
        OutOfBand
        SIPInfo
    End Enum

    Public Class VoIPEventArgs(Of T)
        Inherits EventArgs
        Public ReadOnly Property Item As T

        Public Sub New(ByVal item As T)
            Me.Item = item
        End Sub
    End Class

    Public Class DtmfSignal
        Public ReadOnly Property Signal As Integer

        Public Sub New(ByVal signal As Integer)
            Me.Signal = signal
        End Sub
    End Class

    Public Class DtmfInfo
        Public ReadOnly Property Signal As DtmfSignal

        Public Sub New(ByVal signal As DtmfSignal)
            Me.Signal = signal
        End Sub
    End Class

    Public Class DialInfo
        Public ReadOnly Property CallerID As String

        Public Sub New(ByVal callerID As String)
            Me.CallerID = callerID
        End Sub
    End Class

    Public Class RegistrationStateChangedArgs
        Inherits EventArgs
        Public ReadOnly Property State As RegState
        Public ReadOnly Property [Error] As String

        Public Sub New(ByVal state As RegState, ByVal [error] As String)
            Me.State = state
            Me.Error = [error]
        End Sub
    End Class

    Public Class CallStateChangedArgs
        Inherits EventArgs
        Public ReadOnly Property State As CallState
        Public ReadOnly Property [Error] As String
        Public ReadOnly Property Reason As String
        Public ReadOnly Property StatusCode As Integer

        Public Sub New(ByVal state As CallState, ByVal reason As String, ByVal statusCode As Integer)
            Me.State = state
            Me.Reason = reason
            Me.Error = reason
            Me.StatusCode = statusCode
        End Sub
    End Class

    ''' <summary>A SIP account: who registers where.</summary>
    Public Class SIPAccount
        Public ReadOnly Property RegistrationRequired As Boolean
        Public ReadOnly Property DisplayName As String
        Public ReadOnly Property UserName As String
        Public ReadOnly Property RegisterName As String
        Public ReadOnly Property RegisterPassword As String
        Public ReadOnly Property DomainServerHost As String
        Public ReadOnly Property DomainServerPort As Integer

        Public Sub New(ByVal registrationRequired As Boolean, ByVal displayName As String, ByVal userName As String, ByVal registerName As String,
                       ByVal registerPassword As String, ByVal domainServerHost As String, ByVal domainServerPort As Integer)
            Me.RegistrationRequired = registrationRequired
            Me.DisplayName = displayName
            Me.UserName = userName
            Me.RegisterName = registerName
            Me.RegisterPassword = registerPassword
            Me.DomainServerHost = domainServerHost
            Me.DomainServerPort = domainServerPort
        End Sub
    End Class

    Public Interface IPhoneLine
        Inherits IDisposable
        ReadOnly Property RegState As RegState
    End Interface

    Public Interface IPhoneCall
        ReadOnly Property CallState As CallState
        ReadOnly Property DialInfo As DialInfo
        Event CallStateChanged As EventHandler(Of CallStateChangedArgs)
        Event DtmfReceived As EventHandler(Of VoIPEventArgs(Of DtmfInfo))
        Sub Start()
        Sub Answer()
        Sub HangUp()
        Sub Reject()
        Sub StartDTMFSignal(ByVal signal As DtmfNamedEvents, ByVal mode As DtmfSignalingMode)
        Sub StopDTMFSignal(ByVal signal As DtmfNamedEvents)
    End Interface

    Public Interface ISoftPhone
        ReadOnly Property Codecs As IEnumerable(Of CodecInfo)
        Event IncomingCall As EventHandler(Of VoIPEventArgs(Of IPhoneCall))
        Function CreatePhoneLine(ByVal account As SIPAccount) As IPhoneLine
        Sub RegisterPhoneLine(ByVal line As IPhoneLine)
        Sub UnregisterPhoneLine(ByVal line As IPhoneLine)
        Function CreateCallObject(ByVal line As IPhoneLine, ByVal dial As String) As IPhoneCall
        Sub EnableCodec(ByVal payloadType As Integer)
        Sub DisableCodec(ByVal payloadType As Integer)
        Sub Close()
    End Interface

    Friend Module Engine
        Friend Const NoEngine As String = "There is no SIP engine on this computer; the line cannot register."
    End Module

    Friend Class PhoneLine
        Implements IPhoneLine, SIP.ISIPClient

        Public Event RegistrationStateChanged As EventHandler(Of RegistrationStateChangedArgs) Implements SIP.ISIPClient.RegistrationStateChanged
        Public ReadOnly Property SIPAccount As SIPAccount Implements SIP.ISIPClient.SIPAccount
        Public Property RegState As RegState = RegState.NotRegistered Implements IPhoneLine.RegState

        Friend Sub New(ByVal account As SIPAccount)
            SIPAccount = account
        End Sub

        Friend Sub ChangeState(ByVal state As RegState, ByVal [error] As String)
            RegState = state
            RaiseEvent RegistrationStateChanged(Me, New RegistrationStateChangedArgs(state, [error]))
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            RegState = RegState.NotRegistered
        End Sub
    End Class

    Friend Class PhoneCall
        Implements IPhoneCall

        Public Event CallStateChanged As EventHandler(Of CallStateChangedArgs) Implements IPhoneCall.CallStateChanged
        Public Event DtmfReceived As EventHandler(Of VoIPEventArgs(Of DtmfInfo)) Implements IPhoneCall.DtmfReceived
        Private ReadOnly line As IPhoneLine
        Public Property CallState As CallState = CallState.Unknown Implements IPhoneCall.CallState
        Public ReadOnly Property DialInfo As DialInfo Implements IPhoneCall.DialInfo

        Friend Sub New(ByVal line As IPhoneLine, ByVal dial As String)
            Me.line = line
            DialInfo = New DialInfo(dial)
        End Sub

        Private Sub ChangeState(ByVal state As CallState, ByVal reason As String, ByVal statusCode As Integer)
            CallState = state
            RaiseEvent CallStateChanged(Me, New CallStateChangedArgs(state, reason, statusCode))
        End Sub

        ''' <summary>Dials out; with no registered line the call fails at once (SIP 503, service unavailable).</summary>
        Public Sub Start() Implements IPhoneCall.Start
            If line.RegState <> RegState.RegistrationSucceeded Then
                ChangeState(CallState.Error, NoEngine, 503)
            End If
        End Sub

        Public Sub Answer() Implements IPhoneCall.Answer
            If CallState <> CallState.Ringing Then Throw New InvalidOperationException("There is no ringing call to answer.")
        End Sub

        Public Sub HangUp() Implements IPhoneCall.HangUp
            If CallState = CallState.InCall OrElse CallState = CallState.Answered OrElse CallState = CallState.Setup Then ChangeState(CallState.Completed, "Hung up", 0)
        End Sub

        Public Sub Reject() Implements IPhoneCall.Reject
            If CallState = CallState.Ringing Then ChangeState(CallState.Rejected, "Rejected", 486)
        End Sub

        Public Sub StartDTMFSignal(ByVal signal As DtmfNamedEvents, ByVal mode As DtmfSignalingMode) Implements IPhoneCall.StartDTMFSignal
            If CallState <> CallState.InCall Then Throw New InvalidOperationException("The call is not in progress.")
        End Sub

        Public Sub StopDTMFSignal(ByVal signal As DtmfNamedEvents) Implements IPhoneCall.StopDTMFSignal
            If CallState <> CallState.InCall Then Throw New InvalidOperationException("The call is not in progress.")
        End Sub
    End Class

    Friend Class SoftPhone
        Implements ISoftPhone

        Public Event IncomingCall As EventHandler(Of VoIPEventArgs(Of IPhoneCall)) Implements ISoftPhone.IncomingCall
        Private ReadOnly codecList As New List(Of CodecInfo) From {
            New CodecInfo(0, "PCMU", CodecMediaType.Audio), New CodecInfo(3, "GSM", CodecMediaType.Audio),
            New CodecInfo(8, "PCMA", CodecMediaType.Audio), New CodecInfo(18, "G729", CodecMediaType.Audio),
            New CodecInfo(101, "telephone-event", CodecMediaType.Audio)}

        Friend Sub New(ByVal localAddress As String, ByVal minPort As Integer, ByVal maxPort As Integer)
            If minPort < 1 OrElse maxPort > 65535 OrElse minPort > maxPort Then Throw New ArgumentOutOfRangeException("minPort", "The media port range is not valid.")
        End Sub

        Public ReadOnly Property Codecs As IEnumerable(Of CodecInfo) Implements ISoftPhone.Codecs
            Get
                Return codecList.ToArray()
            End Get
        End Property

        Public Sub EnableCodec(ByVal payloadType As Integer) Implements ISoftPhone.EnableCodec
            For Each c As CodecInfo In codecList.Where(Function(x) x.PayloadType = payloadType)
                c.Enabled = True
            Next
        End Sub

        Public Sub DisableCodec(ByVal payloadType As Integer) Implements ISoftPhone.DisableCodec
            For Each c As CodecInfo In codecList.Where(Function(x) x.PayloadType = payloadType)
                c.Enabled = False
            Next
        End Sub

        Public Function CreatePhoneLine(ByVal account As SIPAccount) As IPhoneLine Implements ISoftPhone.CreatePhoneLine
            If account Is Nothing Then Throw New ArgumentNullException("account")
            Return New PhoneLine(account)
        End Function

        Public Sub RegisterPhoneLine(ByVal line As IPhoneLine) Implements ISoftPhone.RegisterPhoneLine
            Dim pl As PhoneLine = DirectCast(line, PhoneLine)
            pl.ChangeState(RegState.RegistrationRequested, "")
            pl.ChangeState(RegState.Error, NoEngine)
        End Sub

        Public Sub UnregisterPhoneLine(ByVal line As IPhoneLine) Implements ISoftPhone.UnregisterPhoneLine
            Dim pl As PhoneLine = TryCast(line, PhoneLine)
            If pl IsNot Nothing AndAlso pl.RegState <> RegState.NotRegistered Then pl.ChangeState(RegState.UnregSucceeded, "")
        End Sub

        Public Function CreateCallObject(ByVal line As IPhoneLine, ByVal dial As String) As IPhoneCall Implements ISoftPhone.CreateCallObject
            If line Is Nothing Then Throw New ArgumentNullException("line")
            Return New PhoneCall(line, dial)
        End Function

        Public Sub Close() Implements ISoftPhone.Close
        End Sub
    End Class

End Namespace

Namespace Ozeki.VoIP.SIP

    Public Interface ISIPClient
        ReadOnly Property SIPAccount As Ozeki.VoIP.SIPAccount
        Event RegistrationStateChanged As EventHandler(Of Ozeki.VoIP.RegistrationStateChangedArgs)
    End Interface

End Namespace

Namespace Ozeki.VoIP.SDK

    Public NotInheritable Class SoftPhoneFactory
        Private Sub New()
        End Sub

        Public Shared Function CreateSoftPhone(ByVal minPortRange As Integer, ByVal maxPortRange As Integer) As Ozeki.VoIP.ISoftPhone
            Return New Ozeki.VoIP.SoftPhone("", minPortRange, maxPortRange)
        End Function

        Public Shared Function CreateSoftPhone(ByVal localAddress As String, ByVal minPortRange As Integer, ByVal maxPortRange As Integer) As Ozeki.VoIP.ISoftPhone
            Return New Ozeki.VoIP.SoftPhone(localAddress, minPortRange, maxPortRange)
        End Function
    End Class

End Namespace

Namespace Ozeki.VoIP.SDK.Protection

    ''' <summary>The SDK's licence; no licence is ever accepted here.</summary>
    Public NotInheritable Class LicenseManager
        Public Shared ReadOnly Property Instance As New LicenseManager()

        Private Sub New()
        End Sub

        Public Sub SetLicense(ByVal licenseId As String, ByVal licenseKey As String)
            Throw New UnauthorizedAccessException("The VoIP SDK licence is not accepted.")
        End Sub
    End Class

End Namespace
