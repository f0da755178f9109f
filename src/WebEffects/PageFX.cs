/*
 * Page-wide script effects, each written as a function under its own key plus a startup call under
 * the shared key "PageFX777". FadeIn and BackgroundFade work from elapsed wall-clock time on
 * animation frames, so their length does not depend on the frame rate. ScrollingTitle uses an
 * interval timer. Colours and strings are encoded by CursorFX.Rgb and CursorFX.Text.
 */
using System.Drawing;
using System.Web.UI;
using SYVITIX.ASPXpand;

namespace SYVITIX.WebEffects
{
    /// <summary>
    /// Page effects. Each call registers, through XLib, its script function once and a startup
    /// call that applies the effect to the page as it loads.
    /// </summary>
    public static class PageFX
    {
        /// <summary>The page fades in from transparent over nSeconds.</summary>
        public static void FadeIn(ref Page pgSender, int nSeconds)
        {
            // Opacity is set to 0 at once so the page is hidden before the first frame. nPart is
            // the elapsed share of nSeconds: 500 ms into a 2-second fade gives 0.25. At 1 it
            // clamps and stops asking for frames.
            string sJava =
                "function jsFadeIn777(nSeconds) {" +
                "\tvar oStyle = document.body.style, nStart = Date.now();" +
                "\toStyle.opacity = 0;" +
                "\tfunction jsStep() {" +
                "\t\tvar nPart = (Date.now() - nStart) / (nSeconds * 1000);" +
                "\t\toStyle.opacity = Math.min(nPart, 1);" +
                "\t\tif (nPart < 1) { window.requestAnimationFrame(jsStep); }" +
                "\t}" +
                "\twindow.requestAnimationFrame(jsStep);" +
                "}";
            XLib.WriteJavaFunction(ref pgSender, sJava, "FI777");
            XLib.WriteJava(ref pgSender, "jsFadeIn777(" + nSeconds + ");", "PageFX777");
        }

        /// <summary>The window title scrolls sText, one letter every nMilSecs.</summary>
        public static void ScrollingTitle(ref Page pgSender, string sText, int nMilSecs)
        {
            // Each tick rotates the title one letter left ("ABC", then "BCA", then "CAB"). The
            // interval never stops.
            string sJava =
                "function jsScrollTitle777(sText, nMilSecs) {" +
                "\tvar nPos = 0;" +
                "\tdocument.title = sText;" +
                "\twindow.setInterval(function () {" +
                "\t\tnPos = (nPos + 1) % sText.length;" +
                "\t\tdocument.title = sText.substring(nPos) + sText.substring(0, nPos);" +
                "\t}, nMilSecs);" +
                "}";
            XLib.WriteJavaFunction(ref pgSender, sJava, "ST777");
            XLib.WriteJava(ref pgSender, "jsScrollTitle777(" + CursorFX.Text(sText) + ", " + nMilSecs + ");", "PageFX777");
        }

        /// <summary>The page background fades from cFrom to cTo over nSeconds.</summary>
        public static void BackgroundFade(ref Page pgSender, ref Color cFrom, ref Color cTo, int nSeconds)
        {
            // The colours arrive as "r,g,b" and are split into strings. Unary + makes the addition
            // numeric, while the subtraction converts on its own. For example, halfway from 255 to
            // 176 gives 255 − 79 × 0.5 = 215.5, which rounds to 216. jsStep is called directly so
            // the start colour shows at once.
            string sJava =
                "function jsBackFade777(sFrom, sTo, nSeconds) {" +
                "\tvar aFrom = sFrom.split(','), aTo = sTo.split(','), nStart = Date.now();" +
                "\tfunction jsStep() {" +
                "\t\tvar nPart = Math.min((Date.now() - nStart) / (nSeconds * 1000), 1), aNow = [];" +
                "\t\tfor (var i = 0; i < 3; i++) { aNow[i] = Math.round(+aFrom[i] + (aTo[i] - aFrom[i]) * nPart); }" +
                "\t\tdocument.body.style.backgroundColor = 'rgb(' + aNow.join(',') + ')';" +
                "\t\tif (nPart < 1) { window.requestAnimationFrame(jsStep); }" +
                "\t}" +
                "\tjsStep();" +
                "}";
            XLib.WriteJavaFunction(ref pgSender, sJava, "BF777");
            XLib.WriteJava(ref pgSender, "jsBackFade777(" + CursorFX.Rgb(cFrom) + ", " + CursorFX.Rgb(cTo) + ", " + nSeconds + ");", "PageFX777");
        }
    }
}
