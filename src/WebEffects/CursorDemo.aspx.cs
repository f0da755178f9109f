/*
 * Demonstrates cursor effects on a web form. On each load it reads the text of the radio item
 * selected in optCD1, calls the matching CursorFX method with fixed colours, sizes and fonts, and
 * then calls XLib.NoRightClick. Each button is tied to its Click handler inside its property
 * setter, so the handler follows whichever Button instance is assigned. cmdOK switches to
 * PageDemo.aspx, cmdCode asks XLib to open CursorCode.html in a window, and cmdExit asks XLib to
 * close the page. On a postback Page_Load runs before the button handlers, so a click still
 * applies the chosen effect first.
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
    public class CursorDemo : System.Web.UI.Page
    {

                /// <summary>
                /// Backing field for optCD1. Its setter only stores the value, because no event of
                /// the list is handled in this class.
                /// </summary>
                private global::System.Web.UI.WebControls.RadioButtonList _optCD1;

        /// <summary>
        /// The setters here are locked on the page instance (MethodImplOptions.Synchronized).
        /// </summary>
        protected virtual global::System.Web.UI.WebControls.RadioButtonList optCD1
        {
            get
            {
                return _optCD1;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _optCD1 = value;
            }
        }


        /// <summary>
        /// Attaches the private Page_Init and Page_Load handlers to the page's own Init and Load
        /// events, so both run on each request in that order.
        /// </summary>
        public CursorDemo()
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

                private global::System.Web.UI.WebControls.Button _cmdExit;

        /// <summary>
        /// The page goes through a ref local to XLib.ClosePage along with two empty strings. What
        /// reaches the browser is decided inside XLib.
        /// </summary>
        private void cmdExit_Click(object sender, System.EventArgs e)
        {
            System.Web.UI.Page page = this;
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
                // Detaching from the previous button before storing the new one stops a replaced
                // button from still raising cmdExit_Click. Attaching afterwards leaves one
                // subscription on the current button, even when the same button is assigned again.
                // A null on either side is skipped.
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
            // Opens CursorCode.html in a window named wCursorCode. The numeric and boolean
            // arguments go to XLib unchanged.
            XLib.OpenWindow(ref page, "CursorCode.html", 0, 0, true, "wCursorCode", false);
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
                // Uses the same unhook, store, hook order as cmdExit, so cmdCode_Click is never
                // attached twice to one button.
                if (_cmdCode != null)
                    _cmdCode.Click -= cmdCode_Click;
                _cmdCode = value;
                if (_cmdCode != null)
                    _cmdCode.Click += cmdCode_Click;
            }
        }

        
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


        /// <summary>
        /// Expects optCD1 to have a selected item. When none is selected, SelectedItem is null and
        /// reading Text throws. The comparison is ordinal, so the text must match an item exactly,
        /// including case, spaces and brackets, as in "Spring Ball (with text)". Only the first
        /// matching branch runs, so at most one effect is emitted per request. Text that matches no
        /// branch emits no effect.
        /// </summary>
        private void Page_Load(object sender, System.EventArgs e)
        {
            // Put user code to initialize the page here
            var selection = optCD1.SelectedItem.Text;
            // A ref argument needs an assignable variable, and 'this' is not one, so the page
            // goes through a local for every CursorFX and XLib call.
            System.Web.UI.Page page = this;
            // These are locals because the CursorFX methods take colours by ref. Each branch
            // assigns the ones it passes before the call, which satisfies definite assignment
            // while the others stay unassigned.
            Color color;
            Color color2;
            Color color3;
            if (string.CompareOrdinal(selection, "Cross Hairs") == 0)
            {
                color = Color.Blue;
                CursorFX.CrossHairs(ref page, ref color, true, 3);
            }
            else if (string.CompareOrdinal(selection, "Rotating Arrows") == 0)
            {
                CursorFX.RotatingArrows(ref page, 60, false);
            }
            else if (string.CompareOrdinal(selection, "Spring Ball") == 0)
            {
                color = Color.Maroon;
                // This branch and the next call the same SpringBall method. Here it draws a single
                // dot at 48 in Times New Roman; the next branch draws "ASPXpand" at 14 in Verdana
                // or Tahoma.
                CursorFX.SpringBall(ref page, ref color, "·", 48, "Times New Roman");
            }
            else if (string.CompareOrdinal(selection, "Spring Ball (with text)") == 0)
            {
                color = Color.Teal;
                CursorFX.SpringBall(ref page, ref color, "ASPXpand", 14, "Verdana,Tahoma");
            }
            else if (string.CompareOrdinal(selection, "Text Circle") == 0)
            {
                color = Color.Firebrick;
                CursorFX.TextCircle(ref page, " www.effects-demo.example ", ref color, 2, "Verdana,Tahoma", 1, false, 3);
            }
            else if (string.CompareOrdinal(selection, "Text Circle Perspective") == 0)
            {
                color = Color.Firebrick;
                // Takes the same text and colour as the Text Circle branch, but TextCirclePerspec
                // receives fewer arguments.
                CursorFX.TextCirclePerspec(ref page, " www.effects-demo.example ", ref color, 3, "Verdana,Tahoma");
            }
            else if (string.CompareOrdinal(selection, "Text Tail") == 0)
            {
                color = Color.Teal;
                CursorFX.TextTail(ref page, "www.effects-demo.example", ref color, 3, "Verdana,Tahoma", 2, 0);
            }
            else if (string.CompareOrdinal(selection, "Three Comets") == 0)
            {
                color = Color.Purple;
                color2 = Color.DarkBlue;
                color3 = Color.Blue;
                CursorFX.ThreeComets(ref page, ref color, ref color2, ref color3);
            }
            else if (string.CompareOrdinal(selection, "Wild Fire") == 0)
            {
                color3 = Color.Orange;
                // WildFire takes one colour, supplied here through color3.
                CursorFX.WildFire(ref page, ref color3);
            }


            // Sits after the branch chain, so right-click is blocked whether or not any effect
            // matched.
            XLib.NoRightClick(ref page, "This function is not allowed.");
        }
        
        private void cmdOK_Click(object sender, System.EventArgs e)
        {
            // Response.Redirect ends this response and sends the browser to PageDemo.aspx, whose
            // own cmdOK leads back here.
            Response.Redirect("PageDemo.aspx");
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
                // Uses the same unhook, store, hook sequence as the other button setters.
                if (_cmdOK != null)
                    _cmdOK.Click -= cmdOK_Click;
                _cmdOK = value;
                if (_cmdOK != null)
                    _cmdOK.Click += cmdOK_Click;
            }
        }

        
    }
}
