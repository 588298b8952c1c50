''' <summary>
''' Contract for one email-capture rule's settings. It covers the rule's identity, priority and
''' status, and the match flags CaptureAll and MatchAllRules. Its criteria are held as strings in
''' CriteriaNames, Conditions and Values. It also sets where and under what names attachments and
''' email bodies are stored, and whether dates are appended to them. Property IDs and values appear
''' both as paired strings and as DataTables. The three get functions each return a string.
''' </summary>
Public Interface IEmailCaptureRulesList
    Property RuleFillingID As Integer
    Property RuleName As String
    Property RuleDesc As String
    Property RulePriority As String
    Property RuleStatus As String
    Property CaptureAll As Boolean
    Property MatchAllRules As Boolean
    Property CriteriaNames As String
    Property Conditions As String
    Property Values As String
    Property RuleLastFetchOn As String
    Property AttachmentLocation As String
    Property EmailBodyLocation As String
    Property AttachmentType As String
    Property AttachmentCondition As String
    Property AttachmentValue As String
    Property AppendDateWithAttachment As Boolean
    Property AppendDateWithEmail As Boolean
    Property EmailFilename As String
    Property AttachmentFileName As String
    Property EmbedAttachment As Boolean
    Property EmailProfileID As String
    Property AttachmentProfileID As String
    Property AttachmentPropertyIDs As String
    Property AttachmentPropertyValues As String
    Property EmailPropertyIDS As String
    Property EmailPropertyValues As String
    Property EmailProperty As DataTable
    Property AttachmentProperty As DataTable
    Function getCriteriaNames() As String
    Function getConditions() As String
    Function getValues() As String
End Interface
