''' <summary>
''' Holds the settings of one scheduled task as read/write properties. Each property only stores its
''' value in its own private field and returns it, with no validation, conversion or side effects.
''' Values therefore come back exactly as they were set, and any range checks fall to the caller,
''' for example limiting WeekDay to a weekday number or MonthDay to a valid day of the month.
''' Numeric and Boolean properties read as 0 or False until they are set. String properties read as
''' Nothing until they are set.
''' </summary>
Public Class WindowsTaskScheduler
    Public Property TaskName() As String
        Get
            Return _TaskName
        End Get
        Set(ByVal Value As String)
            _TaskName = Value
        End Set
    End Property

    Public Property JobId() As Integer
        Get
            Return _JobId
        End Get
        Set(ByVal Value As Integer)
            _JobId = Value
        End Set
    End Property


    Public Property JobName() As String
        Get
            Return _JobName
        End Get
        Set(ByVal Value As String)
            _JobName = Value
        End Set
    End Property


    ''' <summary>
    ''' RunJob is a plain Integer with no range check, so any value, including negatives, is kept as
    ''' given.
    ''' </summary>
    Public Property RunJob() As Integer
        Get
            Return _RunJob
        End Get
        Set(ByVal Value As Integer)
            _RunJob = Value
        End Set
    End Property

    ''' <summary>
    ''' Until it is set, TimeFormat holds the DayTimeformat member whose value is 0, because an
    ''' unset enum field starts at zero.
    ''' </summary>
    Public Property TimeFormat() As DayTimeformat
        Get
            Return _TimeFormat
        End Get
        Set(ByVal Value As DayTimeformat)
            _TimeFormat = Value
        End Set
    End Property


    Public Property WeekDay() As Integer
        Get
            Return _WeekDay
        End Get
        Set(ByVal Value As Integer)
            _WeekDay = Value
        End Set
    End Property

    Public Property MonthDay() As Integer
        Get
            Return _MonthDay
        End Get
        Set(ByVal Value As Integer)
            _MonthDay = Value
        End Set
    End Property

    Public Property SendEmailInterval() As EmailInterval
        Get
            Return _SendEmailInterval
        End Get
        Set(ByVal Value As EmailInterval)
            _SendEmailInterval = Value
        End Set
    End Property


    ''' <summary>
    ''' The resend time is kept as free text and never parsed here, so a badly formatted time is
    ''' only found when some other code reads it.
    ''' </summary>
    Public Property EmailResendTime() As String
        Get
            Return _EmailResendTime
        End Get
        Set(ByVal Value As String)
            _EmailResendTime = Value
        End Set
    End Property

    ''' <summary>
    ''' Stays False until set, so a new instance does not ask for a schedule to be created.
    ''' </summary>
    Public Property blnCreateSchedule() As Boolean
        Get
            Return _blnCreateSchedule
        End Get
        Set(ByVal Value As Boolean)
            _blnCreateSchedule = Value
        End Set
    End Property

    Public Property OpenMode() As Boolean
        Get
            Return _OpenMode
        End Get
        Set(ByVal Value As Boolean)
            _OpenMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Backing fields, one per property. The properties read and write only these fields.
    ''' </summary>
    Private _TaskName As String
    Private _JobId As Integer
    Private _JobName As String
    Private _RunJob As Integer
    Private _TimeFormat As DayTimeformat
    Private _WeekDay As Integer
    Private _MonthDay As Integer
    Private _SendEmailInterval As EmailInterval
    Private _EmailResendTime As String
    Private _blnCreateSchedule As Boolean
    Private _OpenMode As Boolean

End Class
