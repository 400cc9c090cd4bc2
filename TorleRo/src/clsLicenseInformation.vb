''' <summary>
''' Carries the attributes that Manager.GetLicenseAttributes reads from one granted RLM license:
''' expiry text, days left, maximum version, activation key, host ID and a ready-made multi-line
''' summary. Every string field starts as "" and DaysLeft as 0, so an instance created but never
''' filled reads as empty rather than Nothing. The properties only store and return values; nothing
''' here validates them or calls RLM.
''' </summary>
Public Class clsLicenseInformation
    Private _sSummaryText As String = ""
    Private _sExpiration As String = ""
    Private _nDaysLeft As Integer = 0
    Private _sMaxVersion As String = ""
    Private _sActivationKey As String = ""
    Private _sHostID As String = ""
    Public Property SummaryText() As String
        Get
            Return _sSummaryText
        End Get
        Set(ByVal value As String)
            _sSummaryText = value
        End Set
    End Property
    Public Property Expiration() As String
        Get
            Return _sExpiration
        End Get
        Set(ByVal value As String)
            _sExpiration = value
        End Set
    End Property
    Public Property DaysLeft() As Integer
        Get
            Return _nDaysLeft
        End Get
        Set(ByVal value As Integer)
            _nDaysLeft = value
        End Set
    End Property
    Public Property MaxVersion() As String
        Get
            Return _sMaxVersion
        End Get
        Set(ByVal value As String)
            _sMaxVersion = value
        End Set
    End Property
    Public Property ActivationKey() As String
        Get
            Return _sActivationKey
        End Get
        Set(ByVal value As String)
            _sActivationKey = value
        End Set
    End Property
    Public Property HostID() As String
        Get
            Return _sHostID
        End Get
        Set(ByVal value As String)
            _sHostID = value
        End Set
    End Property
End Class
