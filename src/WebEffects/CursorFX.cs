/*
 * Builds mouse-following canvas animations for the browser. Each public method puts its script
 * function together as a string and passes it, with a startup call, to WriteEffect. WriteEffect
 * writes the shared jsFX777 frame loop, then the effect's function, then the call. jsFX777 clears
 * its canvas, advances a frame counter and calls the effect's draw callback on every animation
 * frame, so each effect redraws from nothing each frame and keeps its own motion state in closure
 * variables. C# values reach the script as literals: numbers and booleans inline, colours through
 * Rgb and strings through Text.
 */
using System;
using System.Drawing;
using System.Web;
using System.Web.UI;
using SYVITIX.ASPXpand;

namespace SYVITIX.WebEffects
{
    /// <summary>
    /// Cursor effects. Each call registers, through XLib, its script functions once and a startup
    /// call that draws the effect at the mouse pointer, on a canvas laid over the whole page.
    /// Colours go to the script as "r,g,b".
    /// </summary>
    public static class CursorFX
    {
        /// <summary>
        /// The canvas every effect draws on: jsFX777 calls fDraw each frame with the pointer's
        /// position (the window's centre until the mouse moves) and a frame count.
        /// </summary>
        private static void Canvas_WriteJava(ref Page pgSender)
        {
            // The canvas is fixed and has pointer-events off, so clicks pass through to the page
            // beneath. jsSize runs again on resize because setting a canvas's width or height
            // clears it and resets its context. The clearRect before fDraw means a frame shows
            // only what the callback draws in that frame.
            string sJava =
                "function jsFX777(fDraw) {" +
                "\tvar oCanvas = document.createElement('canvas');" +
                "\toCanvas.style.cssText = 'position:fixed;left:0;top:0;pointer-events:none;z-index:3000';" +
                "\tdocument.body.appendChild(oCanvas);" +
                "\tvar oFX = {g: oCanvas.getContext('2d'), x: window.innerWidth / 2, y: window.innerHeight / 2, t: 0};" +
                "\tfunction jsSize() { oCanvas.width = window.innerWidth; oCanvas.height = window.innerHeight; }" +
                "\tjsSize();" +
                "\twindow.addEventListener('resize', jsSize);" +
                "\tdocument.addEventListener('mousemove', function (e) { oFX.x = e.clientX; oFX.y = e.clientY; });" +
                "\tfunction jsFrame() {" +
                "\t\toFX.g.clearRect(0, 0, oCanvas.width, oCanvas.height);" +
                "\t\toFX.t++;" +
                "\t\tfDraw(oFX);" +
                "\t\twindow.requestAnimationFrame(jsFrame);" +
                "\t}" +
                "\twindow.requestAnimationFrame(jsFrame);" +
                "}";
            // Every effect passes this same key, "FX777", for the shared loop, while each effect's
            // own function goes under a key of its own.
            XLib.WriteJavaFunction(ref pgSender, sJava, "FX777");
        }

        /// <summary>
        /// jsFX777 is written before the effect function and its call, since every effect function
        /// calls jsFX777 when its startup call runs. All effects pass the same key, "CursorFX777",
        /// for their startup call.
        /// </summary>
        private static void WriteEffect(ref Page pgSender, string sBlockName, string sFunction, string sCall)
        {
            Canvas_WriteJava(ref pgSender);
            XLib.WriteJavaFunction(ref pgSender, sFunction, sBlockName);
            XLib.WriteJava(ref pgSender, sCall, "CursorFX777");
        }

        internal static string Rgb(Color cColor)
        {
            // The result includes its single quotes, so it is already a script string literal.
            // Alpha is dropped. For example, pure blue gives '0,0,255', which the scripts wrap as
            // 'rgb(' + s + ')' or extend with an alpha for 'rgba('. The parts are bytes, so no
            // quote or comma can get in.
            return "'" + cColor.R + "," + cColor.G + "," + cColor.B + "'";
        }

        internal static string Text(string sText)
        {
            // The second argument adds surrounding double quotes, so the result is a whole script
            // string literal (Verdana,Tahoma becomes "Verdana,Tahoma"), with quotes and
            // backslashes in the text escaped.
            return HttpUtility.JavaScriptStringEncode(sText, true);
        }

        /// <summary>Pixels of an HTML font size, 1 to 7.</summary>
        private static int FontPixels(int nHtmlSize)
        {
            // The table holds pixel sizes for HTML sizes 1 to 7 at indexes 0 to 6.
            int[] aPixels = { 10, 13, 16, 18, 24, 32, 48 };
            // The size is clamped to 1..7 before the index is taken: 0 or less gives 10, and 8 or
            // more gives 48. For example, size 3 gives index 2, which is 16 pixels.
            return aPixels[Math.Min(Math.Max(nHtmlSize, 1), 7) - 1];
        }

        /// <summary>Two lines, nWidth pixels thick, that meet at the pointer and span the window or, if not bFullScreen, 40 pixels each way.</summary>
        public static void CrossHairs(ref Page pgSender, ref Color cColor, bool bFullScreen, int nWidth)
        {
            // A length of 10000 reaches past any window edge from the pointer. Both lines are
            // subpaths of one path, stroked once.
            string sJava =
                "function jsCrossHairs777(sRgb, bFullScreen, nWidth) {" +
                "\tjsFX777(function (oFX) {" +
                "\t\tvar g = oFX.g, nLen = bFullScreen ? 10000 : 40;" +
                "\t\tg.strokeStyle = 'rgb(' + sRgb + ')';" +
                "\t\tg.lineWidth = nWidth;" +
                "\t\tg.beginPath();" +
                "\t\tg.moveTo(oFX.x - nLen, oFX.y); g.lineTo(oFX.x + nLen, oFX.y);" +
                "\t\tg.moveTo(oFX.x, oFX.y - nLen); g.lineTo(oFX.x, oFX.y + nLen);" +
                "\t\tg.stroke();" +
                "\t});" +
                "}";
            // Booleans are written as lowercase literals because C# would print True or False. For
            // example, blue, true and 3 give jsCrossHairs777('0,0,255', true, 3);.
            WriteEffect(ref pgSender, "CH777", sJava,
                "jsCrossHairs777(" + Rgb(cColor) + ", " + (bFullScreen ? "true" : "false") + ", " + nWidth + ");");
        }

        /// <summary>Four arrows, nRadius pixels long, pointing at the pointer and turning round it.</summary>
        public static void RotatingArrows(ref Page pgSender, int nRadius, bool bClockwise)
        {
            // Each arrow is drawn in its own frame, translated to the pointer and rotated by t ×
            // 0.03 radians plus i quarter turns. The four arrows stay 90° apart and turn about
            // 1.7° a frame. Each shaft runs from nRadius in to 12, and the head's tip sits at 6,
            // pointing at the pointer. save and restore undo each arrow's transform.
            string sJava =
                "function jsRotatingArrows777(nRadius, bClockwise) {" +
                "\tjsFX777(function (oFX) {" +
                "\t\tvar g = oFX.g;" +
                "\t\tg.strokeStyle = g.fillStyle = 'black';" +
                "\t\tg.lineWidth = 2;" +
                "\t\tfor (var i = 0; i < 4; i++) {" +
                "\t\t\tg.save();" +
                "\t\t\tg.translate(oFX.x, oFX.y);" +
                "\t\t\tg.rotate(oFX.t * (bClockwise ? 0.03 : -0.03) + i * Math.PI / 2);" +
                "\t\t\tg.beginPath(); g.moveTo(nRadius, 0); g.lineTo(12, 0); g.stroke();" +
                "\t\t\tg.beginPath(); g.moveTo(6, 0); g.lineTo(16, -6); g.lineTo(16, 6); g.fill();" +
                "\t\t\tg.restore();" +
                "\t\t}" +
                "\t});" +
                "}";
            WriteEffect(ref pgSender, "RA777", sJava,
                "jsRotatingArrows777(" + nRadius + ", " + (bClockwise ? "true" : "false") + ");");
        }

        /// <summary>sGlyph, nSize pixels in sFont, hanging from the pointer on a spring.</summary>
        public static void SpringBall(ref Page pgSender, ref Color cColor, string sGlyph, int nSize, string sFont)
        {
            // A damped spring runs here. Each frame the velocity gains 4% of the gap to a point 60
            // pixels below the pointer, plus 0.5 of gravity on y, and is then scaled by 0.92. At
            // rest the velocity is 0, so (60 − d) × 0.04 + 0.5 = 0, and the glyph settles 72.5
            // pixels below the pointer. The ball starts at the pointer on the first frame. The
            // spring is drawn as 11 zigzag points, alternately 6 pixels right and left of the
            // straight line.
            string sJava =
                "function jsSpringBall777(sRgb, sGlyph, nSize, sFont) {" +
                "\tvar nX, nY, nVX = 0, nVY = 0;" +
                "\tjsFX777(function (oFX) {" +
                "\t\tvar g = oFX.g;" +
                "\t\tif (nX === undefined) { nX = oFX.x; nY = oFX.y; }" +
                "\t\tnVX = (nVX + (oFX.x - nX) * 0.04) * 0.92;" +
                "\t\tnVY = (nVY + (oFX.y + 60 - nY) * 0.04 + 0.5) * 0.92;" +
                "\t\tnX += nVX; nY += nVY;" +
                "\t\tg.strokeStyle = g.fillStyle = 'rgb(' + sRgb + ')';" +
                "\t\tg.lineWidth = 1;" +
                "\t\tg.beginPath(); g.moveTo(oFX.x, oFX.y);" +
                "\t\tfor (var i = 1; i < 12; i++) {" +
                "\t\t\tg.lineTo(oFX.x + (nX - oFX.x) * i / 12 + (i % 2 ? 6 : -6), oFX.y + (nY - oFX.y) * i / 12);" +
                "\t\t}" +
                "\t\tg.lineTo(nX, nY); g.stroke();" +
                "\t\tg.font = nSize + 'px ' + sFont;" +
                "\t\tg.textAlign = 'center'; g.textBaseline = 'middle';" +
                "\t\tg.fillText(sGlyph, nX, nY);" +
                "\t});" +
                "}";
            // The glyph and the font both go through Text, so a font name with spaces arrives as
            // one quoted string.
            WriteEffect(ref pgSender, "SB777", sJava,
                "jsSpringBall777(" + Rgb(cColor) + ", " + Text(sGlyph) + ", " + nSize + ", " + Text(sFont) + ");");
        }

        /// <summary>
        /// TextCircle and TextCirclePerspec share this function and differ only in the call they
        /// pass. The radius grows with the text: 25 letters at 16 px give 25 × 16 / 5 + 20 = 100.
        /// Each frame the centre moves 1/nLag of its gap to the pointer, so a lag of 1 tracks the
        /// pointer exactly. Letters sit 2π/length apart. In perspective, depth (sin + 2) / 3 runs
        /// from 1/3 to 1 and scales both the alpha and the font size, and the vertical radius is
        /// squashed to 0.3. Otherwise each letter is turned along the circle. globalAlpha is set
        /// outside save and restore, so it is reset to 1 after the loop.
        /// </summary>
        private static void TextCircle_WriteJava(ref Page pgSender, string sCall)
        {
            string sJava =
                "function jsTextCircle777(sText, sRgb, nPixels, sFont, nSpeed, bClockwise, nLag, bPerspec) {" +
                "\tvar nX, nY, nRadius = sText.length * nPixels / 5 + 20;" +
                "\tjsFX777(function (oFX) {" +
                "\t\tvar g = oFX.g;" +
                "\t\tif (nX === undefined) { nX = oFX.x; nY = oFX.y; }" +
                "\t\tnX += (oFX.x - nX) / nLag; nY += (oFX.y - nY) / nLag;" +
                "\t\tg.fillStyle = 'rgb(' + sRgb + ')';" +
                "\t\tg.textAlign = 'center'; g.textBaseline = 'middle';" +
                "\t\tfor (var i = 0; i < sText.length; i++) {" +
                "\t\t\tvar nAngle = (oFX.t * nSpeed * (bClockwise ? 1 : -1)) * Math.PI / 180 + i * 2 * Math.PI / sText.length;" +
                "\t\t\tvar nDepth = bPerspec ? (Math.sin(nAngle) + 2) / 3 : 1;" +
                "\t\t\tg.globalAlpha = nDepth;" +
                "\t\t\tg.font = Math.round(nPixels * nDepth) + 'px ' + sFont;" +
                "\t\t\tg.save();" +
                "\t\t\tg.translate(nX + nRadius * Math.cos(nAngle), nY + nRadius * Math.sin(nAngle) * (bPerspec ? 0.3 : 1));" +
                "\t\t\tif (!bPerspec) { g.rotate(nAngle + Math.PI / 2); }" +
                "\t\t\tg.fillText(sText.charAt(i), 0, 0);" +
                "\t\t\tg.restore();" +
                "\t\t}" +
                "\t\tg.globalAlpha = 1;" +
                "\t});" +
                "}";
            WriteEffect(ref pgSender, "TC777", sJava, sCall);
        }

        /// <summary>
        /// sText round a circle that follows the pointer, nLag frames behind, turning nSpeed
        /// degrees a frame; nFontSize is an HTML font size.
        /// </summary>
        public static void TextCircle(ref Page pgSender, string sText, ref Color cColor, int nFontSize, string sFont,
            int nSpeed, bool bClockwise, int nLag)
        {
            // The final false turns perspective off, and nFontSize becomes pixels through
            // FontPixels.
            TextCircle_WriteJava(ref pgSender, "jsTextCircle777(" + Text(sText) + ", " + Rgb(cColor) + ", " +
                FontPixels(nFontSize) + ", " + Text(sFont) + ", " + nSpeed + ", " + (bClockwise ? "true" : "false") + ", " +
                nLag + ", false);");
        }

        /// <summary>The text circle seen in perspective: the letters behind are smaller and fainter.</summary>
        public static void TextCirclePerspec(ref Page pgSender, string sText, ref Color cColor, int nFontSize, string sFont)
        {
            // Speed is fixed at 2 degrees a frame, clockwise, with lag 1 and perspective on. HTML
            // size 3 becomes 16 px.
            TextCircle_WriteJava(ref pgSender, "jsTextCircle777(" + Text(sText) + ", " + Rgb(cColor) + ", " +
                FontPixels(nFontSize) + ", " + Text(sFont) + ", 2, true, 1, true);");
        }

        /// <summary>
        /// sText trailing the pointer letter by letter, nSpacing pixels between the letters and its
        /// first letter nOffset pixels right of and below the pointer; nFontSize is an HTML font size.
        /// </summary>
        public static void TextTail(ref Page pgSender, string sText, ref Color cColor, int nFontSize, string sFont,
            int nSpacing, int nOffset)
        {
            // Each frame, every letter moves halfway to its target. The first letter aims at the
            // pointer plus nOffset on both axes. Each later letter aims at the previous letter's
            // current position, moved right by that letter's measured width plus nSpacing, on the
            // same line, so the lag grows down the chain. A letter starts at its first target.
            string sJava =
                "function jsTextTail777(sText, sRgb, nPixels, sFont, nSpacing, nOffset) {" +
                "\tvar aX = [], aY = [];" +
                "\tjsFX777(function (oFX) {" +
                "\t\tvar g = oFX.g, nToX = oFX.x + nOffset, nToY = oFX.y + nOffset;" +
                "\t\tg.font = nPixels + 'px ' + sFont;" +
                "\t\tg.fillStyle = 'rgb(' + sRgb + ')';" +
                "\t\tg.textAlign = 'left'; g.textBaseline = 'middle';" +
                "\t\tfor (var i = 0; i < sText.length; i++) {" +
                "\t\t\tif (aX[i] === undefined) { aX[i] = nToX; aY[i] = nToY; }" +
                "\t\t\taX[i] += (nToX - aX[i]) / 2; aY[i] += (nToY - aY[i]) / 2;" +
                "\t\t\tg.fillText(sText.charAt(i), aX[i], aY[i]);" +
                "\t\t\tnToX = aX[i] + g.measureText(sText.charAt(i)).width + nSpacing; nToY = aY[i];" +
                "\t\t}" +
                "\t});" +
                "}";
            WriteEffect(ref pgSender, "TT777", sJava, "jsTextTail777(" + Text(sText) + ", " + Rgb(cColor) + ", " +
                FontPixels(nFontSize) + ", " + Text(sFont) + ", " + nSpacing + ", " + nOffset + ");");
        }

        /// <summary>Three comets with fading tails, one in each colour, circling the pointer.</summary>
        public static void ThreeComets(ref Page pgSender, ref Color cColor1, ref Color cColor2, ref Color cColor3)
        {
            // The comets sit 120° apart on a 40-pixel circle round the pointer and turn 0.06
            // radians a frame. Each tail holds up to 16 positions, newest first: unshift adds one
            // and pop drops the oldest. Tails are drawn oldest first so the head lands on top.
            // Point i has alpha 1 − i/16 and radius 6 − i/3, so the head is 6 px and opaque and
            // point 15 is 1 px at alpha 1/16.
            string sJava =
                "function jsThreeComets777(aRgb) {" +
                "\tvar aTails = [[], [], []];" +
                "\tjsFX777(function (oFX) {" +
                "\t\tvar g = oFX.g;" +
                "\t\tfor (var k = 0; k < 3; k++) {" +
                "\t\t\tvar nAngle = oFX.t * 0.06 + k * 2 * Math.PI / 3;" +
                "\t\t\taTails[k].unshift([oFX.x + 40 * Math.cos(nAngle), oFX.y + 40 * Math.sin(nAngle)]);" +
                "\t\t\tif (aTails[k].length > 16) { aTails[k].pop(); }" +
                "\t\t\tfor (var i = aTails[k].length - 1; i >= 0; i--) {" +
                "\t\t\t\tg.fillStyle = 'rgba(' + aRgb[k] + ',' + (1 - i / 16) + ')';" +
                "\t\t\t\tg.beginPath(); g.arc(aTails[k][i][0], aTails[k][i][1], 6 - i / 3, 0, 2 * Math.PI); g.fill();" +
                "\t\t\t}" +
                "\t\t}" +
                "\t});" +
                "}";
            // The three colours reach the script as one array literal of "r,g,b" strings.
            WriteEffect(ref pgSender, "TCM777", sJava,
                "jsThreeComets777([" + Rgb(cColor1) + ", " + Rgb(cColor2) + ", " + Rgb(cColor3) + "]);");
        }

        /// <summary>Sparks of fire in the colour, thrown up from the pointer and falling as they fade.</summary>
        public static void WildFire(ref Page pgSender, ref Color cColor)
        {
            // Each frame adds 4 sparks at the pointer, with x speed from −2 to 2 and y speed from
            // −5 to −1 (upward). Gravity adds 0.1 a frame, and each spark lives 40 frames, fading
            // as life/40, so about 160 sparks are alive at once. The loop runs backwards so splice
            // doesn't skip the next spark.
            string sJava =
                "function jsWildFire777(sRgb) {" +
                "\tvar aSparks = [];" +
                "\tjsFX777(function (oFX) {" +
                "\t\tvar g = oFX.g;" +
                "\t\tfor (var n = 0; n < 4; n++) {" +
                "\t\t\taSparks.push({x: oFX.x, y: oFX.y, vx: Math.random() * 4 - 2, vy: -Math.random() * 4 - 1, life: 40});" +
                "\t\t}" +
                "\t\tfor (var i = aSparks.length - 1; i >= 0; i--) {" +
                "\t\t\tvar oSpark = aSparks[i];" +
                "\t\t\toSpark.x += oSpark.vx; oSpark.y += oSpark.vy; oSpark.vy += 0.1; oSpark.life--;" +
                "\t\t\tif (oSpark.life <= 0) { aSparks.splice(i, 1); continue; }" +
                "\t\t\tg.fillStyle = 'rgba(' + sRgb + ',' + oSpark.life / 40 + ')';" +
                "\t\t\tg.fillRect(oSpark.x, oSpark.y, 3, 3);" +
                "\t\t}" +
                "\t});" +
                "}";
            WriteEffect(ref pgSender, "WF777", sJava, "jsWildFire777(" + Rgb(cColor) + ");");
        }
    }
}
