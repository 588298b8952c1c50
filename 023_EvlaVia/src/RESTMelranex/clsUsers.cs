/*
 * Request bodies for user and group management. Each carries a token, an int ActionType and the
 * fields for that action, plus the twelve system-right switches of DefaultSystemRightsClass, which
 * both CreateUser and CreateGroup embed. Members have no explicit Order, so each contract writes
 * them in alphabetical order rather than declaration order.
 */
using System.Data.SqlClient;
using System.Runtime.Serialization;
using System.ServiceModel;
using System.ServiceModel.Activation;
using System.ServiceModel.Web;
using System.Web;
using System.Web.UI;

namespace RESTMelranex
{
    [DataContract(Name = "CreateUser", Namespace = "")]
    public class CreateUser
    {
        [DataMember]
        public string TokenID { get; set; }
        /// <summary>
        /// An ActionType of 0 is dropped on output and reads back as 0 when missing.
        /// AuthenticationType below behaves the same way, since it is also an int marked
        /// EmitDefaultValue false.
        /// </summary>
        [DataMember(Name = "ActionType", EmitDefaultValue = false)]
        public int ActionType { get; set; }
        [DataMember(Name = "UserID", EmitDefaultValue = false)]
        public string UserID { get; set; }
        [DataMember(Name = "UserType", EmitDefaultValue = false)]
        public string UserType { get; set; }
        [DataMember(Name = "AuthenticationType", EmitDefaultValue = false)]
        public int AuthenticationType { get; set; }
        [DataMember(Name = "GroupID", EmitDefaultValue = false)]
        public string GroupID { get; set; }
        [DataMember(Name = "UserName", EmitDefaultValue = false)]
        public string UserName { get; set; }
        [DataMember(Name = "Password", EmitDefaultValue = false)]
        public string Password { get; set; }
        [DataMember(Name = "FullName", EmitDefaultValue = false)]
        public string FullName { get; set; }
        [DataMember(Name = "EmailId", EmitDefaultValue = false)]
        public string EmailId { get; set; }
        [DataMember(Name = "Description", EmitDefaultValue = false)]
        public string Description { get; set; }
        /// <summary>
        /// Nested object: when null it is left out, and when present its twelve switches follow the
        /// rules of DefaultSystemRightsClass.
        /// </summary>
        [DataMember(Name = "DefaultSystemRights", EmitDefaultValue = false)]
        public DefaultSystemRightsClass DefaultSystemRights { get; set; }
        [DataMember(Name = "OverrideUser", EmitDefaultValue = false)]
        public string OverrideUser { get; set; }
        /// <summary>
        /// From here on the members drop EmitDefaultValue false. So Active, ReadOnlyUser,
        /// AllowWebAccess, AddGroupID and RemoveGroupID are written even when null, unlike the
        /// members above.
        /// </summary>
        [DataMember(Name = "Active")]
        public string Active { get; set; }
        [DataMember(Name = "ReadOnlyUser")]
        public string ReadOnlyUser { get; set; }
        [DataMember(Name = "AllowWebAccess")]
        public string AllowWebAccess { get; set; }
        [DataMember(Name = "AddGroupID")]
        public string AddGroupID { get; set; }
        [DataMember(Name = "RemoveGroupID")]
        public string RemoveGroupID { get; set; }
    }

    [DataContract(Name = "CreateGroup", Namespace = "")]
    public class CreateGroup
    {
        [DataMember]
        public string TokenID { get; set; }
        /// <summary>
        /// Same rule as CreateUser: an ActionType of 0 is not written, and it reads back as 0 when
        /// absent.
        /// </summary>
        [DataMember(Name = "ActionType", EmitDefaultValue = false)]
        public int ActionType { get; set; }
        [DataMember(Name = "GroupName", EmitDefaultValue = false)]
        public string GroupName { get; set; }
        [DataMember(Name = "GroupID", EmitDefaultValue = false)]
        public string GroupID { get; set; }
        [DataMember(Name = "UserID", EmitDefaultValue = false)]
        public string UserID { get; set; }
        [DataMember(Name = "Description", EmitDefaultValue = false)]
        public string Description { get; set; }
        [DataMember(Name = "DefaultSystemRights", EmitDefaultValue = false)]
        public DefaultSystemRightsClass DefaultSystemRights { get; set; }
        /// <summary>
        /// Besides the nested DefaultSystemRights object, a group carries its own DefaultSecurity,
        /// NewFolder, Export and SetAvailableProfiles strings. The last three match member names in
        /// DefaultSystemRightsList.
        /// </summary>
        [DataMember(Name = "DefaultSecurity", EmitDefaultValue = false)]
        public string DefaultSecurity { get; set; }
        [DataMember(Name = "NewFolder", EmitDefaultValue = false)]
        public string NewFolder { get; set; }
        [DataMember(Name = "Export", EmitDefaultValue = false)]
        public string Export { get; set; }
        [DataMember(Name = "SetAvailableProfiles", EmitDefaultValue = false)]
        public string SetAvailableProfiles { get; set; }
        /// <summary>
        /// AddUserID and RemoveUserID mirror AddGroupID and RemoveGroupID on CreateUser, seen from
        /// the group's side.
        /// </summary>
        [DataMember(Name = "AddUserID", EmitDefaultValue = false)]
        public string AddUserID { get; set; }
        [DataMember(Name = "RemoveUserID", EmitDefaultValue = false)]
        public string RemoveUserID { get; set; }
    }

    /// <summary>
    /// Twelve right switches, each a string. With plain [DataMember], every one is written, null
    /// included, in ordinal alphabetical order. For example, CreateEForm comes out before
    /// CreateFolderSection even though it is declared later.
    /// </summary>
    [DataContract(Namespace = "")]
    public class DefaultSystemRightsClass
    {
        [DataMember]
        public string CreateCabinets { get; set; }
        [DataMember]
        public string CreateFolderSection { get; set; }
        [DataMember]
        public string CreateProfileIndexes { get; set; }
        [DataMember]
        public string EditAuditSettings { get; set; }
        [DataMember]
        public string RunAuditQueries { get; set; }
        [DataMember]
        public string EditDocumentStatusIcons { get; set; }
        [DataMember]
        public string CreateTemplates { get; set; }
        [DataMember]
        public string EmptyRecycleBin { get; set; }
        [DataMember]
        public string CreatePublicLink { get; set; }
        [DataMember]
        public string CreateWorkflow { get; set; }
        [DataMember]
        public string CreateEForm { get; set; }
        [DataMember]
        public string CreateEmailReminderJobs { get; set; }
    }
}
