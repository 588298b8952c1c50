/*
 * Seeds a profile with one numeric index, a folder and a document whose stored value for that
 * index is 1250. It then posts the Properties form's Indexes part with "abc" in that index and
 * Applies. The stored value must still read 1250.
 */
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>Letters typed in a number index leave its stored number.</summary>
    [Collection("site")]
    public class NumberIndexTests : SitePage
    {
        public NumberIndexTests(SiteFixture site) : base(site, redirect: false, hidden: true) { }

        [Fact]
        public void LettersInANumberIndexLeaveTheStoredNumber()
        {
            // a document of the profile Order80b, whose number index Amount80b holds 1250
            Sql("INSERT INTO PROFILE (PROFILEID, PROFILENAME, PROFILEDESC) VALUES ('PF0820', 'Order80b', 'Orders')");
            // DATATYPE 'Numeric' makes Amount80b a number index.
            Sql("INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE, PROPERTYDESC) VALUES ('PR0820', 'Amount80b', 'Numeric', 'Amount')");
            Sql("INSERT INTO PROFILEPROPERTIES (PROFILEID, PROPERTYID, ORDERNO, REQUIREDFIELD, SEQUENCE) VALUES ('PF0820', 'PR0820', 1, 0, 1)");
            Sql("INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG, PROFID) VALUES ('FD00000820', 'Orders 80b', '0', GETDATE(), GETDATE(), 'UR0001', 1, 0, 'N', 'PF0820')");
            // The document is filed under the folder and profile PF0820, so its Properties form
            // lists Amount80b.
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG, PROFID) VALUES ('FL00000820', 'order80b.txt', 'Order', 'FD00000820', GETDATE(), GETDATE(), 'UR0001', 4, 1, 1, 0x62696C6C, 'N', 'PF0820')");
            // The stored value is text.
            Sql("INSERT INTO FILEPROPERTIES (FILEID, PROPERTYID, PROPERTYVALUE) VALUES ('FL00000820', 'PR0820', '1250')");
            LoginToExplorer();
            const string url = "PropertyForm.aspx?FID=FL00000820";
            // Posting "Indexes" opens that part of the form, whose grid row ctl01 holds
            // Amount80b's spin box.
            string form = Post(url, Get(url), "__EVENTARGUMENT", "Indexes");
            // "abc" typed into Amount80b, Apply
            Post(url, form, "__EVENTARGUMENT", "PerformSave##0##0##1##0", "cmbProfile", "PF0820", "txtName", "order80b.txt", "txtDesc", "Order", "GrdProfileProps$ctl01$SpnPropValue", "abc");
            // The value is trimmed before comparison, so padding in the stored text cannot fail
            // the check.
            Assert.Equal("1250", Sql("SELECT PROPERTYVALUE FROM FILEPROPERTIES WHERE FILEID = 'FL00000820' AND PROPERTYID = 'PR0820'").ToString().Trim());
        }
    }
}
