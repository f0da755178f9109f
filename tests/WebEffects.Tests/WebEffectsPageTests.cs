/*
 * Exercises the WebEffects pages end to end over HTTP through ServedPage, checking the script
 * markup returned by GETs and postbacks. One test covers the start page's two buttons. A theory
 * maps every option of both demo lists to the function and the exact startup call expected.
 * Another covers each demo's OK, exit and code buttons.
 */
using System.Linq;
using System.Text.RegularExpressions;
using Xunit;

namespace WebEffects.Tests
{
    /// <summary>The WebEffects pages, driven through the served app.</summary>
    public class WebEffectsPageTests
    {
        [Fact]
        public void StartPageBlinksOnceAndOpensBothDemos()
        {
            // The start page must carry the jsNRC777 mousedown hook and the jsBlink777 call. After
            // a postback the blink call must be gone while the hook stays.
            var page = new ServedPage("/WebEffects/");
            string start = page.Html;
            Assert.Contains("document.onmousedown = jsNRC777;", start);
            Assert.Contains("jsBlink777(document.getElementById('lblInfo'))", start);

            Assert.Contains("jsOW777('CursorDemo.aspx',520,500,1,'DemoWindow');", page.Click("cmdDef1"));
            Assert.DoesNotContain("jsBlink777(document", page.Html);
            Assert.Contains("document.onmousedown = jsNRC777;", page.Html);
            // Restoring the first response makes the second click post the start page's form
            // again, not the form returned by cmdDef1.
            page.Html = start;
            Assert.Contains("jsOW777('PageDemo.aspx',520,500,1,'DemoWindow');", page.Click("cmdDef2"));
        }

        [Theory]
        [InlineData("CursorDemo.aspx", "optCD1", 0, "Cross Hairs", "function jsCrossHairs777(", "jsCrossHairs777('0,0,255', true, 3);")]
        [InlineData("CursorDemo.aspx", "optCD1", 1, "Rotating Arrows", "function jsRotatingArrows777(", "jsRotatingArrows777(60, false);")]
        [InlineData("CursorDemo.aspx", "optCD1", 2, "Spring Ball", "function jsSpringBall777(", "jsSpringBall777('128,0,0', \"·\", 48, \"Times New Roman\");")]
        [InlineData("CursorDemo.aspx", "optCD1", 3, "Spring Ball (with text)", "function jsSpringBall777(", "jsSpringBall777('0,128,128', \"ASPXpand\", 14, \"Verdana,Tahoma\");")]
        [InlineData("CursorDemo.aspx", "optCD1", 4, "Text Circle", "function jsTextCircle777(", "jsTextCircle777(\" www.effects-demo.example \", '178,34,34', 13, \"Verdana,Tahoma\", 1, false, 3, false);")]
        [InlineData("CursorDemo.aspx", "optCD1", 5, "Text Circle Perspective", "function jsTextCircle777(", "jsTextCircle777(\" www.effects-demo.example \", '178,34,34', 16, \"Verdana,Tahoma\", 2, true, 1, true);")]
        [InlineData("CursorDemo.aspx", "optCD1", 6, "Text Tail", "function jsTextTail777(", "jsTextTail777(\"www.effects-demo.example\", '0,128,128', 16, \"Verdana,Tahoma\", 2, 0);")]
        [InlineData("CursorDemo.aspx", "optCD1", 7, "Three Comets", "function jsThreeComets777(", "jsThreeComets777(['128,0,128', '0,0,139', '0,0,255']);")]
        [InlineData("CursorDemo.aspx", "optCD1", 8, "Wild Fire", "function jsWildFire777(", "jsWildFire777('255,165,0');")]
        [InlineData("PageDemo.aspx", "optPD1", 0, "Fade In", "function jsFadeIn777(", "jsFadeIn777(2);")]
        [InlineData("PageDemo.aspx", "optPD1", 1, "Scrolling Title", "function jsScrollTitle777(", "jsScrollTitle777(\"Web Effects: Page Demo ... \", 150);")]
        [InlineData("PageDemo.aspx", "optPD1", 2, "Background Fade", "function jsBackFade777(", "jsBackFade777('255,255,255', '176,196,222', 3);")]
        public void DemoAppliesTheChosenEffect(string demo, string list, int index, string item, string function, string call)
        {
            var page = new ServedPage("/WebEffects/" + demo);
            // Choose posts __EVENTTARGET as list_index, as an auto-postback list item would.
            page.Choose(list, index, item);
            if (list == "optCD1")
                Assert.Contains("function jsFX777(fDraw)", page.Html);
            Assert.Contains(function, page.Html);
            // The expected text shows colours in single quotes from Rgb and strings in double
            // quotes from JavaScriptStringEncode.
            Assert.Contains("<script language='javascript'>" + call + "</script>", page.Html);
            // Exactly one effect startup call may appear, so the chosen effect replaces the one
            // the demo shows on first load.
            Assert.Single(Regex.Matches(page.Html, "<script language='javascript'>js[A-Z]\\w+777\\(").Cast<Match>());
            Assert.Contains("document.onmousedown = jsNRC777;", page.Html);
        }

        [Theory]
        [InlineData("CursorDemo.aspx", "jsCrossHairs777(", "<title>Page Effects</title>", "CursorCode.html", "CursorFX.CrossHairs(ref page, ref color, true, 3);")]
        [InlineData("PageDemo.aspx", "jsFadeIn777(2);", "<title>Cursor Effects</title>", "PageCode.html", "PageFX.FadeIn(ref page, 2);")]
        public void DemoButtonsGoOnCloseAndShowTheCode(string demo, string first, string other, string code, string call)
        {
            var page = new ServedPage("/WebEffects/" + demo);
            string start = page.Html;
            Assert.Contains(first, start);
            // OK must move to the other demo, recognised by that demo's title.
            Assert.Contains(other, page.Click("cmdOK"));
            // A new ServedPage has its own client and cookie container, so the exit click starts
            // from a fresh load.
            page = new ServedPage("/WebEffects/" + demo);
            Assert.Contains("<script language='javascript'>self.close();</script>", page.Click("cmdExit"));
            page.Html = start;
            Assert.Contains("jsWO777('" + code + "',0,0,1);", page.Click("cmdCode"));
            // The code page opened by jsWO777 must show the C# call that produces the demo's first
            // effect.
            Assert.Contains(call, page.Client.GetStringAsync(ServedPage.Root + "/WebEffects/" + code).Result);
        }
    }
}
