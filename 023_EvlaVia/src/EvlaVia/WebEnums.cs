namespace EvlaVia
{
    // Enumerations and constants that the web client's files use and no file declares, written from their uses.

    /// <summary>Column names of SERVERSETTINGS (Users_Groups) and the kinds of user that AddADUsers adds.</summary>
    public static class Enums
    {
        public enum SERVERSETTINGS { TAGNAME, TAGVAL, TAGPARAM }
        public static class UserTypes_Static { public const int NORMALUSER = 0; public const int READERUSER = 1; }
    }

    /// <summary>Directions of stored-procedure parameters as clsSQLDBOperation takes them (System.Data.ParameterDirection).</summary>
    public enum ParameterType { ntInput = 1, ntOutput = 2 }
    /// <summary>Directions of parameters whose value the procedure hands back: only back, or in and back.</summary>
    public enum ReturnType { RETURNVALUE = 2, BOTH = 3 }

    /// <summary>Modes of the external users' list (add or modify a user): UPDATE_EXTUSER's INTID, as 039's external user control passes it.</summary>
    public static class clsUtility
    {
        public const int USR_ADD_MODE = 1;
        public const int USR_MOD_MODE = 2;
    }

    /// <summary>Answers of the file server to a domain sign-in (clsSocket.DOMAINUSER_AUTHENTICATION; 3 also when it cannot be asked).</summary>
    public enum DOMAIN_LOGIN_RESULT { DOMAIN_AUTHENTICATION_OK = 1, DOMAIN_AUTHENTICATION_NOK = 2, DOMAIN_AUTHENTICATION_FAIL = 3 }

    /// <summary>What a folder listing shows (FILLFOLDERFILES' INTID): its folders and files.</summary>
    public static class DisplayMode { public const short Both = 3; }

    /// <summary>Length of an original file id (FL + 8 digits); version ids are longer.</summary>
    public enum VersionWord : long { OriginalFileid = 10 }

    /// <summary>Callers of the profile grid outside this site (the e-fax document manager is not part of it).</summary>
    public static class WebGlobal
    {
        public enum CalledFrom { EFAX_DOCUMENT_MANAGER = 2 }
    }
}
