''' <summary>
''' Binary serialization stores the private field names, so renaming or retyping a backing field
''' breaks reading data serialized before the change.
''' </summary>
<Serializable()>
Public Class clsFlow
    ''' <summary>
    ''' Every field starts as Nothing, so a property read before any set returns Nothing rather than
    ''' an empty string, and callers must check for it.
    ''' </summary>
    Private _TRANSID As String
    ''' <summary>
    ''' Getter and setter pass the value straight through with no validation, trimming or parsing,
    ''' so Nothing, empty or malformed text is stored as given.
    ''' </summary>
    Public Property TRANSID() As String
        Get
            Return _TRANSID
        End Get
        Set(ByVal Value As String)
            _TRANSID = Value
        End Set
    End Property

    ''' <summary>
    ''' Held as String rather than a number, so any conversion happens outside this class and a
    ''' badly formed value stays here unnoticed.
    ''' </summary>
    Private _TRANSLOCATIONSIZE As String
    Public Property TRANSLOCATIONSIZE() As String
        Get
            Return _TRANSLOCATIONSIZE
        End Get
        Set(ByVal Value As String)
            _TRANSLOCATIONSIZE = Value
        End Set
    End Property

    Private _ORGID As String
    Public Property ORGID() As String
        Get
            Return _ORGID
        End Get
        Set(ByVal Value As String)
            _ORGID = Value
        End Set
    End Property

    Private _ORGSTEPLOCATIONSIZE As String
    Public Property ORGSTEPLOCATIONSIZE() As String
        Get
            Return _ORGSTEPLOCATIONSIZE
        End Get
        Set(ByVal Value As String)
            _ORGSTEPLOCATIONSIZE = Value
        End Set
    End Property

    Private _STEPTOTRANSPINS As String
    Public Property STEPTOTRANSPINS() As String
        Get
            Return _STEPTOTRANSPINS
        End Get
        Set(ByVal Value As String)
            _STEPTOTRANSPINS = Value
        End Set
    End Property

    ''' <summary>
    ''' No format is enforced on this text here, so whatever code writes it and whatever code reads
    ''' it must agree on the layout.
    ''' </summary>
    Private _STEPTOTRANSPOINTS As String
    Public Property STEPTOTRANSPOINTS() As String
        Get
            Return _STEPTOTRANSPOINTS
        End Get
        Set(ByVal Value As String)
            _STEPTOTRANSPOINTS = Value
        End Set
    End Property

    Private _DSTID As String
    Public Property DSTID() As String
        Get
            Return _DSTID
        End Get
        Set(ByVal Value As String)
            _DSTID = Value
        End Set
    End Property

    ''' <summary>
    ''' The DST fields match the ORG fields one for one in name pattern and type.
    ''' </summary>
    Private _DSTSTEPLOCATIONSIZE As String
    Public Property DSTSTEPLOCATIONSIZE() As String
        Get
            Return _DSTSTEPLOCATIONSIZE
        End Get
        Set(ByVal Value As String)
            _DSTSTEPLOCATIONSIZE = Value
        End Set
    End Property

    Private _TRANSTOSTEPPINS As String
    Public Property TRANSTOSTEPPINS() As String
        Get
            Return _TRANSTOSTEPPINS
        End Get
        Set(ByVal Value As String)
            _TRANSTOSTEPPINS = Value
        End Set
    End Property

    ''' <summary>
    ''' The class has no constructor or methods, so each private field changes only through its
    ''' property setter or through deserialization.
    ''' </summary>
    Private _TRANSTOSTEPPOINTS As String
    Public Property TRANSTOSTEPPOINTS() As String
        Get
            Return _TRANSTOSTEPPOINTS
        End Get
        Set(ByVal Value As String)
            _TRANSTOSTEPPOINTS = Value
        End Set
    End Property

End Class
