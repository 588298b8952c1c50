''' <summary>
''' Holds the settings of one email capture rule as auto-implemented properties behind
''' IEmailCaptureRulesList, with no logic tying them together: each value is kept as assigned and
''' read back unchanged. Until a caller sets them, String and DataTable properties are Nothing,
''' Boolean properties are False and RuleFillingID is 0.
''' </summary>
Public Class EmailCaptureRulesList
    Implements IEmailCaptureRulesList
    Public Property RuleDesc As String Implements IEmailCaptureRulesList.RuleDesc
    ''' <summary>
    ''' RulePriority and RuleLastFetchOn are kept as String, so nothing here parses or orders them,
    ''' and any numeric or date meaning is left to the caller.
    ''' </summary>
    Public Property RulePriority As String Implements IEmailCaptureRulesList.RulePriority
    Public Property RuleName As String Implements IEmailCaptureRulesList.RuleName
    Public Property RuleStatus As String Implements IEmailCaptureRulesList.RuleStatus
    Public Property RuleLastFetchOn As String Implements IEmailCaptureRulesList.RuleLastFetchOn
    Public Property AppendDateWithAttachment As Boolean Implements IEmailCaptureRulesList.AppendDateWithAttachment
    Public Property AppendDateWithEmail As Boolean Implements IEmailCaptureRulesList.AppendDateWithEmail
    Public Property AttachmentCondition As String Implements IEmailCaptureRulesList.AttachmentCondition
    Public Property AttachmentFileName As String Implements IEmailCaptureRulesList.AttachmentFileName
    Public Property AttachmentLocation As String Implements IEmailCaptureRulesList.AttachmentLocation
    Public Property AttachmentProfileID As String Implements IEmailCaptureRulesList.AttachmentProfileID
    ''' <summary>
    ''' AttachmentPropertyIDs and AttachmentPropertyValues are separate strings, and nothing in the
    ''' class keeps them consistent with each other or with the AttachmentProperty table.
    ''' </summary>
    Public Property AttachmentPropertyIDs As String Implements IEmailCaptureRulesList.AttachmentPropertyIDs
    Public Property AttachmentPropertyValues As String Implements IEmailCaptureRulesList.AttachmentPropertyValues
    Public Property AttachmentType As String Implements IEmailCaptureRulesList.AttachmentType
    Public Property AttachmentValue As String Implements IEmailCaptureRulesList.AttachmentValue
    ''' <summary>
    ''' CaptureAll, like the other Boolean flags, is independent, and the class enforces no
    ''' combination of flags.
    ''' </summary>
    Public Property CaptureAll As Boolean Implements IEmailCaptureRulesList.CaptureAll
    Public Property Conditions As String Implements IEmailCaptureRulesList.Conditions
    Public Property CriteriaNames As String Implements IEmailCaptureRulesList.CriteriaNames
    Public Property EmailBodyLocation As String Implements IEmailCaptureRulesList.EmailBodyLocation
    Public Property EmailFilename As String Implements IEmailCaptureRulesList.EmailFilename
    Public Property EmailProfileID As String Implements IEmailCaptureRulesList.EmailProfileID
    ''' <summary>
    ''' EmailPropertyIDS and EmailPropertyValues are likewise independent of each other and of the
    ''' EmailProperty table.
    ''' </summary>
    Public Property EmailPropertyIDS As String Implements IEmailCaptureRulesList.EmailPropertyIDS
    Public Property EmailPropertyValues As String Implements IEmailCaptureRulesList.EmailPropertyValues
    Public Property EmbedAttachment As Boolean Implements IEmailCaptureRulesList.EmbedAttachment
    Public Property MatchAllRules As Boolean Implements IEmailCaptureRulesList.MatchAllRules
    Public Property RuleFillingID As Integer Implements IEmailCaptureRulesList.RuleFillingID
    Public Property Values As String Implements IEmailCaptureRulesList.Values
    ''' <summary>
    ''' The setter keeps a reference to the caller's DataTable, so later changes to that table
    ''' through either reference show up in both places.
    ''' </summary>
    Public Property AttachmentProperty As DataTable Implements IEmailCaptureRulesList.AttachmentProperty
    Public Property EmailProperty As DataTable Implements IEmailCaptureRulesList.EmailProperty

    Public Function getConditions() As String Implements IEmailCaptureRulesList.getConditions

    End Function

    Public Function getCriteriaNames() As String Implements IEmailCaptureRulesList.getCriteriaNames

    End Function

    Public Function getValues() As String Implements IEmailCaptureRulesList.getValues

    End Function
End Class
