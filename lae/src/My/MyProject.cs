namespace lae.My
{
    [System.CodeDom.Compiler.GeneratedCodeAttribute("MyTemplate", "8.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)]
    internal static class MyProject
    {
        private static MyApplication application;

        public static MyApplication Application
        {
            [System.Diagnostics.DebuggerHidden()]
            get
            {
                if (application == null)
                    application = new MyApplication();
                return application;
            }
        }
    }
}
