namespace GdPictureComReg.My {
    // The My.MyProject module that Visual Basic generates for a project's My.Application; this part's files are C#,
    // so it is written here, with the member they use.
    internal static class MyProject {
        private static MyApplication application;

        internal static MyApplication Application => application ?? (application = new MyApplication());
    }
}
