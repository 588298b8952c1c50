/*
 * Two index checks, each with its own rows. A numeric value typed into New folder's index grid
 * under a currency mask is stored as typed in FOLDERPROPERTIES. An index saved from
 * AddProperties.aspx, then saved again with a new description, keeps its relation flag.
 */
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>A numeric index with a currency mask typed in New folder, an existing index edited and saved.</summary>
    [Collection("site")]
    public class PagesIndexValuesTests : SitePage
    {
        public PagesIndexValuesTests(SiteFixture site) : base(site, hidden: true) { Login(); }

        [Fact]
        public void AMaskedNumericValueTypedInNewFolderIsStored()
        {
            // The rows inserted are a custom numeric mask, a numeric index using it, a profile
            // holding that index, and a folder with PROFID PF0611 that is New folder's parent.
            foreach (string sql in new[] {
                "INSERT INTO MASK (MASKID, MASKNAME, MASKTYPE, EDITMASK, SAMPLE, CUSTOM) VALUES ('MK00000611', 'm611', 'NUMERIC_MASK', '$#####0.00', 'C2#$#M6', 1)",
                "INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE, PROPERTYDESC, PROPERTYFLAG, MASKID) VALUES ('PR0611', 'Amount', 'Numeric', 'Amount', '1', 'MK00000611')",
                "INSERT INTO PROFILE (PROFILEID, PROFILENAME, PROFILEDESC) VALUES ('PF0611', 'Bills', 'Bills')",
                "INSERT INTO PROFILEPROPERTIES (PROFILEID, PROPERTYID, ORDERNO, REQUIREDFIELD, SEQUENCE) VALUES ('PF0611', 'PR0611', 1, 0, 1)",
                "INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG, PROFID) VALUES ('FD00000611', 'Bills', NULL, GETDATE(), GETDATE(), 'UR0001', 1, 0, 'N', 'PF0611')" })
                Sql(sql);
            const string url = "NewFolder.aspx?PID=FD00000611";
            // The value is posted as 1234.56, without the mask's $ sign, in the masked box of the
            // profile grid's row.
            Post(url, Get(url), "__EVENTARGUMENT", "PerformSave##1", "txtName", "May", "rdType", "0", "cmbProfile", "PF0611", "GrdProfileProps$ctl01$txtMask_PropVal", "1234.56");
            Assert.Equal("1234.56", Sql("SELECT PROPERTYVALUE FROM FOLDERPROPERTIES P INNER JOIN FOLDERSTRUCTURE F ON F.FOLDERID = P.FOLDERID WHERE F.FOLDERNAME = 'May' AND F.FOLDERHEADER = 'FD00000611'"));
        }

        [Fact]
        public void AnIndexIsEditedAndSavedWithItsRelation()
        {
            // With ID -1 the page saves a new index, which the query below finds by its name.
            const string add = "AddProperties.aspx?ID=-1";
            Post(add, Get(add), "__EVENTARGUMENT", "SAVEPROP", "txtIndexName", "Region61", "txtIndexDesc", "Region", "chkDocRelation", "chkDocRelation", "__Page$rdgKind", "rdgUserInput", "cmbDataType", "Text");
            string edit = "AddProperties.aspx?ID=" + Sql("SELECT PROPERTYID FROM PROPERTIES WHERE PROPERTYNAME = 'Region61'");
            // The edit post sends every field again, with only the description changed and
            // chkDocRelation still checked.
            Post(edit, Get(edit), "__EVENTARGUMENT", "SAVEPROP", "txtIndexName", "Region61", "txtIndexDesc", "Sales region", "chkDocRelation", "chkDocRelation", "__Page$rdgKind", "rdgUserInput", "cmbDataType", "Text");
            Assert.Equal("Sales region", Sql("SELECT PROPERTYDESC FROM PROPERTIES WHERE PROPERTYNAME = 'Region61'"));
            // SETRELATION reads back as a bool and is still true after the second save.
            Assert.True((bool)Sql("SELECT SETRELATION FROM PROPERTIES WHERE PROPERTYNAME = 'Region61'"));
        }
    }
}
