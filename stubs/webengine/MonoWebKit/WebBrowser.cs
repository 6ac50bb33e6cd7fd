// STAND-IN, not part of talviLor: the type Mono.WebBrowser's Manager creates for
// MONO_BROWSER_ENGINE=webkit. Its members are those of the Visual Basic Engine (../WebEngine.vb);
// it adds the one event Visual Basic cannot declare, as its delegate returns a value: nothing
// opens new windows, so it keeps no handlers.
namespace Mono.WebKit
{
    public class WebBrowser : Engine, Mono.WebBrowser.IWebBrowser
    {
        public event Mono.WebBrowser.CreateNewWindowEventHandler CreateNewWindow { add { } remove { } }
    }
}
