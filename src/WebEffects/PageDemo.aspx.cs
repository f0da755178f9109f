/*
 * Demonstrates page-level effects. Each load reads the selected optPD1 item and calls one PageFX
 * method for "Fade In", "Scrolling Title" or "Background Fade", then blocks right-click through
 * XLib. Button properties attach their Click handlers when they are assigned. cmdOK redirects to
 * CursorDemo.aspx, cmdCode opens PageCode.html through XLib, and cmdExit asks XLib to close the
 * page.
 */
using System;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Web;
using System.Web.Routing;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using SYVITIX.ASPXpand;
using SYVITIX.WebEffects;

namespace WebEffects
{
    public partial class PageDemo : System.Web.UI.Page
    {

        /// <summary>
        /// Wires Init and Load to the private handlers, so Page_Init always runs before Page_Load.
        /// </summary>
        public PageDemo()
        {
            Init += new System.EventHandler(Page_Init);
            Load += new System.EventHandler(Page_Load);
        }

        [DebuggerStepThrough]
        private void InitializeComponent()
        {
        }

        private void Page_Init(object sender, System.EventArgs e)
        {
            //CODEGEN: This method call is required by the Web Form Designer
            //Do not modify it using the code editor.
            InitializeComponent();
        }

        /// <summary>
        /// The counterpart of CursorDemo's Page_Load: it applies the page effect chosen in optPD1
        /// on every request, then blocks right-click.
        /// </summary>
        private void Page_Load(object sender, System.EventArgs e)
        {
            // Throws if no item is selected, because SelectedItem is then null. The match is
            // ordinal and exact, so any other text skips all three effects and reaches only the
            // right-click block.
            var selection = optPD1.SelectedItem.Text;
            System.Web.UI.Page page = this;
            // Both colours are assigned and used only in the Background Fade branch. They must be
            // variables because BackgroundFade takes them by ref.
            System.Drawing.Color color;
            System.Drawing.Color color2;
            if (string.CompareOrdinal(selection, "Fade In") == 0)
            {
                PageFX.FadeIn(ref page, 2);
            }
            else if (string.CompareOrdinal(selection, "Scrolling Title") == 0)
            {
                PageFX.ScrollingTitle(ref page, "Web Effects: Page Demo ... ", 150);
            }
            else if (string.CompareOrdinal(selection, "Background Fade") == 0)
            {
                color = System.Drawing.Color.White;
                color2 = System.Drawing.Color.LightSteelBlue;
                // White is passed first and LightSteelBlue second. The 3 goes to PageFX unchanged.
                PageFX.BackgroundFade(ref page, ref color, ref color2, 3);
            }

            XLib.NoRightClick(ref page, "This function is not allowed.");
        }

        private void cmdOK_Click(object sender, System.EventArgs e)
        {
            // On a postback this runs after Page_Load has already emitted the effect. The redirect
            // then ends the response and moves to CursorDemo.aspx.
            Response.Redirect("CursorDemo.aspx");
        }

                private global::System.Web.UI.WebControls.Button _cmdOK;

        protected virtual global::System.Web.UI.WebControls.Button cmdOK
        {
            get
            {
                return _cmdOK;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                // Unhooks the old button, stores the new one and then hooks it, so a reassigned
                // button keeps exactly one cmdOK_Click subscription.
                if (_cmdOK != null)
                    _cmdOK.Click -= cmdOK_Click;
                _cmdOK = value;
                if (_cmdOK != null)
                    _cmdOK.Click += cmdOK_Click;
            }
        }

        
                private global::System.Web.UI.WebControls.Button _cmdExit;

        private void cmdExit_Click(object sender, System.EventArgs e)
        {
            System.Web.UI.Page page = this;
            // XLib.ClosePage receives the page through a ref local plus two empty strings.
            XLib.ClosePage(ref page, "", "");
        }

        protected virtual global::System.Web.UI.WebControls.Button cmdExit
        {
            get
            {
                return _cmdExit;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_cmdExit != null)
                    _cmdExit.Click -= cmdExit_Click;
                _cmdExit = value;
                if (_cmdExit != null)
                    _cmdExit.Click += cmdExit_Click;
            }
        }

        
                private global::System.Web.UI.WebControls.Button _cmdCode;

        private void cmdCode_Click(object sender, System.EventArgs e)
        {
            System.Web.UI.Page page = this;
            // Opens PageCode.html in a window named wPageCode. The other arguments go to XLib
            // unchanged.
            XLib.OpenWindow(ref page, "PageCode.html", 0, 0, true, "wPageCode", false);
        }

        protected virtual global::System.Web.UI.WebControls.Button cmdCode
        {
            get
            {
                return _cmdCode;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_cmdCode != null)
                    _cmdCode.Click -= cmdCode_Click;
                _cmdCode = value;
                if (_cmdCode != null)
                    _cmdCode.Click += cmdCode_Click;
            }
        }

                /// <summary>
                /// Backing field for optPD1. Page_Load reads it, and its setter attaches no
                /// handlers.
                /// </summary>
                private global::System.Web.UI.WebControls.RadioButtonList _optPD1;

        protected virtual global::System.Web.UI.WebControls.RadioButtonList optPD1
        {
            get
            {
                return _optPD1;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _optPD1 = value;
            }
        }


        
        
                /// <summary>
                /// Backing field for imgLogo. It is only stored here and nothing in this class
                /// reads it.
                /// </summary>
                private global::System.Web.UI.WebControls.Image _imgLogo;

        protected virtual global::System.Web.UI.WebControls.Image imgLogo
        {
            get
            {
                return _imgLogo;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _imgLogo = value;
            }
        }
    }
}
