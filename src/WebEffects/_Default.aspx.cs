/*
 * The start page of the demo site. On every request it registers right-click blocking through
 * XLib, and when the request is not a postback it also makes the info label blink. Two buttons
 * post back, and their Click handlers ask XLib.OpenPopup to open CursorDemo.aspx or PageDemo.aspx.
 * The constructor connects Page_Init and Page_Load to the page lifecycle, and the two Button
 * setters attach Click handlers to whatever control is stored through them. Every other property
 * only stores and returns a Label or Image reference under the instance lock.
 */
using System;
using System.Diagnostics;
using System.Drawing;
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
    /// <summary>
    /// Start page. Each button opens one of the demos in a popup; both use the window name
    /// "DemoWindow".
    /// </summary>
    public class _Default : System.Web.UI.Page
    {
        /// <summary>
        /// Page_Init and Page_Load are private and have no other subscriber, so these two lines are
        /// all that connects them to the page events; removing either one silences that handler.
        /// </summary>
        public _Default()
        {
            Init += new System.EventHandler(Page_Init);
            Load += new System.EventHandler(Page_Load);
        }

        /// <summary>
        /// Written only through the cmdDef1 setter, so the Click subscription always follows
        /// whichever button this field holds.
        /// </summary>
        private global::System.Web.UI.WebControls.Button _cmdDef1;

        /// <summary>
        /// Virtual so a derived page can substitute the control. The setter keeps the Click wiring
        /// whichever instance is assigned.
        /// </summary>
        protected virtual global::System.Web.UI.WebControls.Button cmdDef1
        {
            get
            {
                return _cmdDef1;
            }
            // Synchronized takes the lock on this page instance, so two concurrent assignments
            // cannot interleave their unhook and hook steps.
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                // Unhooking before the swap prevents duplicate handlers when the designer or a
                // subclass reassigns the button.
                if (_cmdDef1 != null)
                    _cmdDef1.Click -= cmdDef1_Click;
                // The store sits between unhook and hook: the old button is unhooked while it is
                // still referenced, and the new one is hooked once it is stored. Assigning null
                // leaves neither a button nor a handler.
                _cmdDef1 = value;
                if (_cmdDef1 != null)
                    _cmdDef1.Click += cmdDef1_Click;
            }
        }

        /// <summary>
        /// Backing field for cmdDef2. Its property below follows the cmdDef1 pattern but wires
        /// cmdDef2_Click.
        /// </summary>
        private global::System.Web.UI.WebControls.Button _cmdDef2;

        /// <summary>
        /// Runs on the postback from the first button, after Page_Load. IsPostBack is then true, so
        /// the blink is skipped, while right-click blocking is registered again.
        /// </summary>
        private void cmdDef1_Click(object sender, System.EventArgs e)
        {
            System.Web.UI.Page page = this;
            // Both demo buttons target "DemoWindow", so opening the second demo reuses the same
            // popup instead of adding another. The size is 520 by 500.
            XLib.OpenPopup(ref page, "CursorDemo.aspx", 520, 500, true, "DemoWindow");
        }

        /// <summary>
        /// This setter is the only place in the page that links the second button to cmdDef2_Click.
        /// </summary>
        protected virtual global::System.Web.UI.WebControls.Button cmdDef2
        {
            get
            {
                return _cmdDef2;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                // If the same button instance is assigned twice, the -= followed by += leaves it
                // with one subscription, not two.
                if (_cmdDef2 != null)
                    _cmdDef2.Click -= cmdDef2_Click;
                _cmdDef2 = value;
                if (_cmdDef2 != null)
                    _cmdDef2.Click += cmdDef2_Click;
            }
        }


        
                /// <summary>
                /// Heading label; nothing in this class reads or changes it.
                /// </summary>
                private global::System.Web.UI.WebControls.Label _lblHead1;

        /// <summary>
        /// Label properties have no events to wire, so their setters only store the reference under
        /// the instance lock.
        /// </summary>
        protected virtual global::System.Web.UI.WebControls.Label lblHead1
        {
            get
            {
                return _lblHead1;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _lblHead1 = value;
            }
        }

                private global::System.Web.UI.WebControls.Label _lblDef1;

        protected virtual global::System.Web.UI.WebControls.Label lblDef1
        {
            get
            {
                return _lblDef1;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _lblDef1 = value;
            }
        }

        /// <summary>
        /// InitializeComponent has an empty body, so this handler does no setup of its own.
        /// </summary>
        private void Page_Init(object sender, System.EventArgs e)
        {
            //CODEGEN: This method call is required by the Web Form Designer
            //Do not modify it using the code editor.
            InitializeComponent();
        }

                /// <summary>
                /// Page_Load reads this label only on requests that are not postbacks, and it
                /// reaches BlinkControl through a Control local.
                /// </summary>
                private global::System.Web.UI.WebControls.Label _lblInfo;

        protected virtual global::System.Web.UI.WebControls.Label lblInfo
        {
            get
            {
                return _lblInfo;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _lblInfo = value;
            }
        }

        /// <summary>
        /// Right-click blocking is applied on every request, but the blink only on the first GET. A
        /// postback from either button therefore does not register the blink again.
        /// </summary>
        private void Page_Load(object sender, System.EventArgs e)
        {
            // 'this' cannot be passed by ref, so the page reference is copied into a local, and
            // both XLib calls below share that local.
            System.Web.UI.Page page = this;
            // This sits before the IsPostBack test, so the button postbacks get right-click
            // blocking as well as the first request.
            XLib.NoRightClick(ref page, "This function is not allowed.");
            // IsPostBack is false for the first request and true when cmdDef1 or cmdDef2 posts the
            // form back, so the blink is registered only for the first request.
            if (!IsPostBack)
            {
                // BlinkControl takes a Control by ref, and a property cannot be passed by ref, so
                // the label is copied into a local of the parameter's type.
                System.Web.UI.Control lblInfoTemp = lblInfo;

                // The label blinks with Color.OldLace, and 3 is passed as the final argument.
                XLib.BlinkControl(ref page, ref lblInfoTemp, Color.OldLace, 3);
            }
        }

        /// <summary>
        /// Declared ahead of its backing field, _lblDef2; member order has no effect in C#, so the
        /// property and field can stay apart.
        /// </summary>
        protected virtual global::System.Web.UI.WebControls.Label lblDef2
        {
            get
            {
                return _lblDef2;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _lblDef2 = value;
            }
        }

                /// <summary>
                /// Backing field for lblDef2, read and written only through that property.
                /// </summary>
                private global::System.Web.UI.WebControls.Label _lblDef2;

        protected virtual global::System.Web.UI.WebControls.Label lblDef3
        {
            get
            {
                return _lblDef3;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _lblDef3 = value;
            }
        }

                private global::System.Web.UI.WebControls.Label _lblDef3;

        protected virtual global::System.Web.UI.WebControls.Label lblDef4
        {
            get
            {
                return _lblDef4;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _lblDef4 = value;
            }
        }

                private global::System.Web.UI.WebControls.Label _lblDef4;

                /// <summary>
                /// Second heading label. Like lblHead1, it is only stored, and no code here reads
                /// it.
                /// </summary>
                private global::System.Web.UI.WebControls.Label _lblHead2;

        protected virtual global::System.Web.UI.WebControls.Label lblHead2
        {
            get
            {
                return _lblHead2;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _lblHead2 = value;
            }
        }

                /// <summary>
                /// Backing field for the logo image, which CursorDemo and PageDemo also declare.
                /// Nothing in this class reads it.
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

                private global::System.Web.UI.WebControls.Label _lblDef5;

        protected virtual global::System.Web.UI.WebControls.Label lblDef5
        {
            get
            {
                return _lblDef5;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _lblDef5 = value;
            }
        }

                private global::System.Web.UI.WebControls.Label _lblDef6;

        protected virtual global::System.Web.UI.WebControls.Label lblDef6
        {
            get
            {
                return _lblDef6;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _lblDef6 = value;
            }
        }

                private global::System.Web.UI.WebControls.Label _lblDef7;

        protected virtual global::System.Web.UI.WebControls.Label lblDef7
        {
            get
            {
                return _lblDef7;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _lblDef7 = value;
            }
        }

                /// <summary>
                /// lblDef15 is declared between lblDef7 and lblDef8, out of numeric order; the
                /// labels have no behaviour, so their order does not matter.
                /// </summary>
                private global::System.Web.UI.WebControls.Label _lblDef15;

        protected virtual global::System.Web.UI.WebControls.Label lblDef15
        {
            get
            {
                return _lblDef15;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _lblDef15 = value;
            }
        }

                private global::System.Web.UI.WebControls.Label _lblDef8;

        protected virtual global::System.Web.UI.WebControls.Label lblDef8
        {
            get
            {
                return _lblDef8;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _lblDef8 = value;
            }
        }

                private global::System.Web.UI.WebControls.Label _lblDef9;

        protected virtual global::System.Web.UI.WebControls.Label lblDef9
        {
            get
            {
                return _lblDef9;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _lblDef9 = value;
            }
        }

                private global::System.Web.UI.WebControls.Label _lblDef14;

        protected virtual global::System.Web.UI.WebControls.Label lblDef14
        {
            get
            {
                return _lblDef14;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _lblDef14 = value;
            }
        }

                private global::System.Web.UI.WebControls.Label _lblDef10;

        protected virtual global::System.Web.UI.WebControls.Label lblDef10
        {
            get
            {
                return _lblDef10;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _lblDef10 = value;
            }
        }

                private global::System.Web.UI.WebControls.Label _lblDef11;

        protected virtual global::System.Web.UI.WebControls.Label lblDef11
        {
            get
            {
                return _lblDef11;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _lblDef11 = value;
            }
        }

                private global::System.Web.UI.WebControls.Label _lblDef12;

        protected virtual global::System.Web.UI.WebControls.Label lblDef12
        {
            get
            {
                return _lblDef12;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _lblDef12 = value;
            }
        }

                private global::System.Web.UI.WebControls.Label _lblDef13;

        protected virtual global::System.Web.UI.WebControls.Label lblDef13
        {
            get
            {
                return _lblDef13;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _lblDef13 = value;
            }
        }

        /// <summary>
        /// DebuggerStepThrough makes the debugger step over this empty method. Page_Init is its
        /// only caller here.
        /// </summary>
        [DebuggerStepThrough]
        private void InitializeComponent()
        {
        }

        /// <summary>
        /// This handler matches cmdDef1_Click except for the page it opens. A change to the popup
        /// size or window name has to be made in both handlers, or the two demos will open in
        /// different windows.
        /// </summary>
        private void cmdDef2_Click(object sender, System.EventArgs e)
        {
            System.Web.UI.Page page = this;
            // Same window name and size as cmdDef1, so switching demos from here replaces the
            // popup content.
            XLib.OpenPopup(ref page, "PageDemo.aspx", 520, 500, true, "DemoWindow");
        }
    }
}
