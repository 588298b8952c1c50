namespace RESTMelranex
{
    // Enumerations that the REST service's files use and no file declares, written from their uses.

    /// <summary>Directions of stored-procedure parameters as clsSQLDBOperation takes them (System.Data.ParameterDirection).</summary>
    public enum IN_OUT_TYPE { InputType = 1, OutputType = 2 }
    /// <summary>The action of a REST save request (CreateUpdateConcUser refuses 0 and anything past Delete).</summary>
    public enum SaveAction { Add = 1, Update, Delete }

    /// <summary>What a REST folder listing asks the folder-detail procedure for (its FLAG).</summary>
    /// <summary>What GETALL returns (its INTID): the profiles available in a folder.</summary>
    public enum Profile_operation { fillProfilesByFolderID = 10 }

    public enum Folder_getlistFlag { ALL, CABINET, ByUser, ByFlag, ByCreateDays, ByLastModifiedDays, ByLastAccessedDays, FolderPath, FolderSearchContents }
}
