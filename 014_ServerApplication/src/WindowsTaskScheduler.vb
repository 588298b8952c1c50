''' <summary>
''' Holds the settings of one scheduled job as plain read-write properties. Each property returns
''' and assigns its private field unchanged, with no validation and no link between properties.
''' Unset fields keep their type defaults: Nothing for strings, zero for integers and enums, and
''' False for booleans. Nothing in the class calls anything else, so the properties can be set in
''' any order, and callers must check values such as day ranges themselves.
''' </summary>
Public Class WindowsTaskScheduler

    Private _TaskName As String
    Public Property TaskName() As String
        Get
            Return _TaskName
        End Get
        Set(ByVal Value As String)
            _TaskName = Value
        End Set
    End Property

    Private _JobId As Integer
    Public Property JobId() As Integer
        Get
            Return _JobId
        End Get
        Set(ByVal Value As Integer)
            _JobId = Value
        End Set
    End Property

    Private _JobName As String
    Public Property JobName() As String
        Get
            Return _JobName
        End Get
        Set(ByVal Value As String)
            _JobName = Value
        End Set
    End Property

    Private _RunJob As Integer
    Public Property RunJob() As Integer
        Get
            Return _RunJob
        End Get
        Set(ByVal Value As Integer)
            _RunJob = Value
        End Set
    End Property

    ''' <summary>
    ''' Until assigned, this holds the enum value zero, as SendEmailInterval does below.
    ''' </summary>
    Private _TimeFormat As DayTimeformat
    Public Property TimeFormat() As DayTimeformat
        Get
            Return _TimeFormat
        End Get
        Set(ByVal Value As DayTimeformat)
            _TimeFormat = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored as a bare Integer with no range check, so zero, negative or out-of-week values are
    ''' kept exactly as given.
    ''' </summary>
    Private _WeekDay As Integer
    Public Property WeekDay() As Integer
        Get
            Return _WeekDay
        End Get
        Set(ByVal Value As Integer)
            _WeekDay = Value
        End Set
    End Property

    ''' <summary>
    ''' No check against the length of any month, so a value such as 31 is stored even though some
    ''' months are shorter.
    ''' </summary>
    Private _MonthDay As Integer
    Public Property MonthDay() As Integer
        Get
            Return _MonthDay
        End Get
        Set(ByVal Value As Integer)
            _MonthDay = Value
        End Set
    End Property
    Private _SendEmailInterval As EmailInterval
    Public Property SendEmailInterval() As EmailInterval
        Get
            Return _SendEmailInterval
        End Get
        Set(ByVal Value As EmailInterval)
            _SendEmailInterval = Value
        End Set
    End Property

    ''' <summary>
    ''' Kept as free text rather than a time type, so its format is whatever the caller assigns, and
    ''' it stays Nothing until set.
    ''' </summary>
    Private _EmailResendTime As String
    Public Property EmailResendTime() As String
        Get
            Return _EmailResendTime
        End Get
        Set(ByVal Value As String)
            _EmailResendTime = Value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to False until a caller sets it.
    ''' </summary>
    Private _blnCreateSchedule As Boolean
    Public Property blnCreateSchedule() As Boolean
        Get
            Return _blnCreateSchedule
        End Get
        Set(ByVal Value As Boolean)
            _blnCreateSchedule = Value
        End Set
    End Property

    Private _OpenMode As Boolean
    Public Property OpenMode() As Boolean
        Get
            Return _OpenMode
        End Get
        Set(ByVal Value As Boolean)
            _OpenMode = Value
        End Set
    End Property
End Class
