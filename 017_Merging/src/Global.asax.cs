/*
 * The ASP.NET application class for the site. Its constructor creates an empty component
 * container, and every application and session lifecycle handler below is empty, so requests get
 * the default pipeline behaviour.
 */
namespace Merging
{
    using System;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Web;
    using System.Web.SessionState;

    public class Global : System.Web.HttpApplication
    {
        private IContainer components;

        public Global()
        {
            // This runs once per application instance, so the container exists before any
            // lifecycle event is raised.
            this.InitializeComponent();
        }

        [DebuggerStepThrough]
        private void InitializeComponent()
        {
            this.components = new Container();
        }

        public void Application_AuthenticateRequest(object sender, EventArgs e)
        {
        }

        public void Application_BeginRequest(object sender, EventArgs e)
        {
        }

        public void Application_End(object sender, EventArgs e)
        {
        }

        public void Application_Error(object sender, EventArgs e)
        {
        }

        public void Application_Start(object sender, EventArgs e)
        {
        }

        public void Session_End(object sender, EventArgs e)
        {
        }

        public void Session_Start(object sender, EventArgs e)
        {
        }
    }
}
