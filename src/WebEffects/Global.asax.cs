using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Web;
using System.Web.SessionState;

namespace WebEffects
{
    /// <summary>
    /// Application and session hooks. ASP.NET binds these by method name, so renaming one silently
    /// disconnects it. All of them are currently empty.
    /// </summary>
    public class Global : System.Web.HttpApplication
    {
        /// <summary>
        ///     Required designer variable.
        /// </summary>
        private IContainer components;

        public Global()
        {
            // Required for Designer support
            InitializeComponent();
        }

        /// <summary>
        ///     Required method for Designer support - do not modify
        ///     the contents of this method with the code editor.
        /// </summary>
        [DebuggerStepThrough]
        private void InitializeComponent()
        {
            components = new Container();
        }

        /// <summary>
        /// Runs once per application domain start, before the first request is handled.
        /// </summary>
        public void Application_Start(Object sender, EventArgs e)
        {
        }

        public void Session_Start(Object sender, EventArgs e)
        {
        }

        public void Application_BeginRequest(Object sender, EventArgs e)
        {
        }

        public void Application_AuthenticateRequest(Object sender, EventArgs e)
        {
        }

        public void Application_Error(Object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Runs only with in-process session state; other session modes do not raise it.
        /// </summary>
        public void Session_End(Object sender, EventArgs e)
        {
        }

        public void Application_End(Object sender, EventArgs e)
        {
        }
    }
}
