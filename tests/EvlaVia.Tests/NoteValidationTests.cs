using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>A task's note window refuses Save with the note empty before it posts, as its Save
    /// button runs the page's client validation ("Enter the note.") first, as a WebForms button does.</summary>
    [Collection("site")]
    public class NoteValidationTests : SitePage
    {
        public NoteValidationTests(SiteFixture site) : base(site) { }

        [Fact]
        public void TheNoteWindowsSaveValidatesTheNoteBeforeItPosts()
        {
            Login();
            string html = Get("TaskNotes.aspx?TID=TR00000001&UType=O");
            Assert.Contains("Enter the note.", html);
            // WebForm_DoPostback(target, argument, actionUrl, autoPostBack, validation, ...): validation on
            Assert.Matches("<input type=\"submit\" name=\"BtnSave\"[^>]*onclick=\"WebForm_DoPostback\\(&quot;BtnSave&quot;(,[^,]*){3},true,", html);
        }
    }
}
