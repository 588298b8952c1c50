/*
 * Defines the WCF data contracts the Melranex REST service reads from requests and writes to
 * responses for login, two-factor checks, user creation, user lists and groups. Response wrappers
 * use the root name Melranex with an empty namespace and pair a Response status at Order 0 with a
 * Result payload at Order 1. EmitDefaultValue false drops null members from output. Elements
 * follow the Order values, ties are sorted by member name, and collection items take the name of
 * their item contract, such as UserDetail or Group. Renaming a Name or changing an Order alters
 * the wire format clients parse.
 */
using System;
using System.Collections.Generic;

using System.ServiceModel;
using System.ServiceModel.Activation;
using System.ServiceModel.Web;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Json;

namespace RESTMelranex
{
    #region "Authentication"

    /// <summary>
    /// Response wrapper for login; the empty namespace and root name Melranex set the serialized
    /// element names clients parse, so changing them breaks callers.
    /// </summary>
    [DataContract(Namespace = "", Name = "Melranex")]
    public class LoginMember
    {
        /// <summary>
        /// The C# names and wire names are crossed: the property called Result is written as the
        /// Response element, while the Login property below is written as Result.
        /// </summary>
        [DataMember(Name = "Response", EmitDefaultValue = false, Order = 0)]
        public Response Result { get; set; }

        /// <summary>
        /// Typed LoginResultDetails, whose own contract name Result matches this member name.
        /// </summary>
        [DataMember(Name = "Result", EmitDefaultValue = false, Order = 1)]
        public LoginResultDetails Login { get; set; }
    }

    /// <summary>
    /// No Name or Order is set, so members serialize under their property names in ordinal order:
    /// Password, TWOFA_Token, UserName. The XML serializer reads elements in that order, so a body
    /// that lists them differently can leave some members unset.
    /// </summary>
    [DataContract(Namespace = "", Name = "Melranex")]
    public class LoginRequest
    {
        [DataMember]
        public string UserName { get; set; }

        [DataMember]
        public string Password { get; set; }

        [DataMember]
        public string TWOFA_Token { get; set; }
    }

    /// <summary>
    /// Ordinal ordering puts lowercase names after uppercase ones, giving Code, Password, UserName,
    /// blnEmail. When blnEmail is absent it deserializes as false.
    /// </summary>
    [DataContract(Namespace = "", Name = "Melranex")]
    public class TwoFARequest
    {
        [DataMember]
        public string UserName { get; set; }

        [DataMember]
        public string Password { get; set; }

        [DataMember]
        public string Code { get; set; }

        [DataMember]
        public bool blnEmail { get; set; }


    }

    /// <summary>
    /// TokenID is written first. The other seven members share Order 1 and so follow
    /// alphabetically: DefaultImportBehaviour, FullName, IsMangerisWatcher, LeftPanelMode,
    /// TwoFAToken, UserID, Version.
    /// </summary>
    [DataContract(Namespace = "", Name = "Result")]
    public class LoginResultDetails
    {
        [DataMember(Name = "TokenID", EmitDefaultValue = false, Order = 0)]
        public string Token { get; set; }

        [DataMember(Name = "UserID", EmitDefaultValue = false, Order = 1)]
        public string UserID { get; set; }

        [DataMember(Name = "FullName", EmitDefaultValue = false, Order = 1)]
        public string FullName { get; set; }

        [DataMember(Name = "Version", EmitDefaultValue = false, Order = 1)]
        public string Version { get; set; }

        [DataMember(Name = "LeftPanelMode", EmitDefaultValue = false, Order = 1)]
        public string LeftPanelMode { get; set; }

        [DataMember(Name = "IsMangerisWatcher", EmitDefaultValue = false, Order = 1)]
        public string IsMangerisWatcher { get; set; }

        [DataMember(Name = "TwoFAToken", EmitDefaultValue = false, Order = 1)]
        public string TwoFAToken { get; set; }

        [DataMember(Name = "DefaultImportBehaviour", EmitDefaultValue = false, Order = 1)]
        public string DefaultImportBehaviour { get; set; }
    }

    #endregion

    #region "UserDetail"

    /// <summary>
    /// Uses the same Response-then-Result wrapper as LoginMember, with the new ID as the payload.
    /// </summary>
    [DataContract(Namespace = "", Name = "Melranex")]
    public class CreateUserReturn
    {
        [DataMember(Name = "Response", EmitDefaultValue = false, Order = 0)]
        public Response Result { get; set; }
        [DataMember(Name = "Result", EmitDefaultValue = false, Order = 1)]
        public CreateUserDetail UserDetail { get; set; }
    }

    /// <summary>
    /// ID is the only member, so the element holds just ID, or is empty when ID is null.
    /// </summary>
    [DataContract(Namespace = "", Name = "Result")]
    public class CreateUserDetail
    {
        [DataMember(Name = "ID", EmitDefaultValue = false, Order = 1)]
        public string ID { get; set; }
    }

    /// <summary>
    /// List items are written as UserDetail elements, the contract name of UserDetails. A null list
    /// is omitted.
    /// </summary>
    [DataContract(Namespace = "", Name = "Melranex")]
    public class UserDataMember
    {
        [DataMember(Name = "Response", EmitDefaultValue = false, Order = 0)]
        public Response Result { get; set; }
        [DataMember(Name = "Result", EmitDefaultValue = false, Order = 1)]
        public List<UserDetails> Detail { get; set; }
    }

    /// <summary>
    /// Each property wraps a private field. Several wire names differ from the property names:
    /// Authentication becomes DVAuthentication, AllowWebAccess becomes WebAccess and UserType
    /// becomes LicenseType. Order puts UserID before UserName.
    /// </summary>
    [DataContract(Namespace = "", Name = "UserDetail")]
    public class UserDetails
    {
        string strUserName;
        string strUserId;
        string strUserFullName;
        string strUserDesc;
        string strEmail;
        string strAuthentication;
        string res;
        string blnWebAccess;
        string LogFrom, AppRight;

        [DataMember(Name = "UserName", EmitDefaultValue = false, Order = 2)]
        public string UserName
        {
            get { return strUserName; }
            set { strUserName = value; }
        }

        [DataMember(Name = "UserID", EmitDefaultValue = false, Order = 1)]
        public string UserId
        {
            get { return strUserId; }
            set { strUserId = value; }
        }

        [DataMember(Name = "UserFullName", EmitDefaultValue = false, Order = 3)]
        public string UserFullName
        {
            get { return strUserFullName; }
            set { strUserFullName = value; }
        }

        [DataMember(Name = "UserDescription", EmitDefaultValue = false, Order = 4)]
        public string UserDescription
        {
            get { return strUserDesc; }
            set { strUserDesc = value; }
        }

        [DataMember(Name = "UserEmail", EmitDefaultValue = false, Order = 5)]
        public string UserEmail
        {
            get { return strEmail; }
            set { strEmail = value; }
        }

        [DataMember(Name = "DVAuthentication", EmitDefaultValue = false, Order = 6)]
        public string Authentication
        {
            get { return strAuthentication; }
            set { strAuthentication = value; }
        }

        /// <summary>
        /// WebAccess is carried as a string rather than a bool, so its text passes through
        /// unchanged.
        /// </summary>
        [DataMember(Name = "WebAccess", EmitDefaultValue = false, Order = 7)]
        public string AllowWebAccess
        {
            get { return blnWebAccess; }
            set { blnWebAccess = value; }
        }

        [DataMember(Name = "LoginFrom", EmitDefaultValue = false, Order = 8)]
        public string LoginFrom
        {
            get { return LogFrom; }
            set { LogFrom = value; }
        }

        [DataMember(Name = "UserRights", EmitDefaultValue = false, Order = 9)]
        public string UserRights
        {
            get { return AppRight; }
            set { AppRight = value; }
        }

        /// <summary>
        /// An auto-property, unlike the members above, serialized as LicenseType in the last
        /// position.
        /// </summary>
        [DataMember(Name = "LicenseType", EmitDefaultValue = false, Order = 10)]
        public string UserType { get; set; }
    }

    #endregion

    #region "UsersGroup"


    /// <summary>
    /// Has the same shape as UserDataMember, but its items use the DelegateUser1 contract.
    /// </summary>
    [DataContract(Namespace = "", Name = "Melranex")]
    public class API_DelegateUser1
    {
        [DataMember(Name = "Response", EmitDefaultValue = false, Order = 0)]
        public Response Result { get; set; }

        [DataMember(Name = "Result", EmitDefaultValue = false, Order = 1)]
        public List<DelegateUser1> Detail { get; set; }
    }

    /// <summary>
    /// Has the same members, wire names and orders as UserDetails. Only the contract name
    /// UsersGroups differs, so list items appear as UsersGroups elements.
    /// </summary>
    [DataContract(Namespace = "", Name = "UsersGroups")]
    public class DelegateUser1
    {
        string strUserName;
        string strUserId;
        string strUserFullName;
        string strUserDesc;
        string strEmail;
        string strAuthentication;
        string res;
        string blnWebAccess;
        string LogFrom, AppRight;

        [DataMember(Name = "UserName", EmitDefaultValue = false, Order = 2)]
        public string UserName
        {
            get { return strUserName; }
            set { strUserName = value; }
        }

        [DataMember(Name = "UserID", EmitDefaultValue = false, Order = 1)]
        public string UserId
        {
            get { return strUserId; }
            set { strUserId = value; }
        }

        [DataMember(Name = "UserFullName", EmitDefaultValue = false, Order = 3)]
        public string UserFullName
        {
            get { return strUserFullName; }
            set { strUserFullName = value; }
        }

        [DataMember(Name = "UserDescription", EmitDefaultValue = false, Order = 4)]
        public string UserDescription
        {
            get { return strUserDesc; }
            set { strUserDesc = value; }
        }

        [DataMember(Name = "UserEmail", EmitDefaultValue = false, Order = 5)]
        public string UserEmail
        {
            get { return strEmail; }
            set { strEmail = value; }
        }

        [DataMember(Name = "DVAuthentication", EmitDefaultValue = false, Order = 6)]
        public string Authentication
        {
            get { return strAuthentication; }
            set { strAuthentication = value; }
        }

        [DataMember(Name = "WebAccess", EmitDefaultValue = false, Order = 7)]
        public string AllowWebAccess
        {
            get { return blnWebAccess; }
            set { blnWebAccess = value; }
        }

        [DataMember(Name = "LoginFrom", EmitDefaultValue = false, Order = 8)]
        public string LoginFrom
        {
            get { return LogFrom; }
            set { LogFrom = value; }
        }

        [DataMember(Name = "UserRights", EmitDefaultValue = false, Order = 9)]
        public string UserRights
        {
            get { return AppRight; }
            set { AppRight = value; }
        }

        [DataMember(Name = "LicenseType", EmitDefaultValue = false, Order = 10)]
        public string UserType { get; set; }

    }


    /// <summary>
    /// Unlike UserDatamember, it embeds its own Response at Order 0, followed by GroupID, GroupName
    /// and Description.
    /// </summary>
    [DataContract(Namespace = "", Name = "Group")]
    public class UserGroup1
    {
        string GrpName;
        string grpDescr;
        string grpId;
        string res;

        [DataMember(Name = "Response", EmitDefaultValue = false, Order = 0)]
        public Response Result { get; set; }

        [DataMember(Name = "GroupName", EmitDefaultValue = false, Order = 2)]
        public string GroupName
        {
            get { return GrpName; }
            set { GrpName = value; }
        }

        [DataMember(Name = "Description", EmitDefaultValue = false, Order = 3)]
        public string GroupDescription
        {
            get { return grpDescr; }
            set { grpDescr = value; }
        }

        [DataMember(Name = "GroupID", EmitDefaultValue = false, Order = 1)]
        public string GroupId
        {
            get { return grpId; }
            set { grpId = value; }
        }
    }

    /// <summary>
    /// Items are written as Group elements, taken from the UserDatamember contract name.
    /// </summary>
    [DataContract(Namespace = "", Name = "Melranex")]
    public class UserGroup
    {
        [DataMember(Name = "Response", EmitDefaultValue = false, Order = 0)]
        public Response Result { get; set; }

        [DataMember(Name = "Result", EmitDefaultValue = false, Order = 1)]
        public List<UserDatamember> Detail { get; set; }
    }

    /// <summary>
    /// Shares the Group contract name with UserGroup1 but puts GroupName at Order 1 before GroupID
    /// at Order 2, so the two types emit these elements in different orders.
    /// </summary>
    [DataContract(Namespace = "", Name = "Group")]
    public class UserDatamember
    {
        string GrpName;
        string grpDescr;
        string grpId;
        string res;



        [DataMember(Name = "GroupName", EmitDefaultValue = false, Order = 1)]
        public string GroupName
        {
            get { return GrpName; }
            set { GrpName = value; }
        }

        [DataMember(Name = "Description", EmitDefaultValue = false, Order = 3)]
        public string GroupDescription
        {
            get { return grpDescr; }
            set { grpDescr = value; }
        }

        [DataMember(Name = "GroupID", EmitDefaultValue = false, Order = 2)]
        public string GroupId
        {
            get { return grpId; }
            set { grpId = value; }
        }
    }
    #endregion
}
