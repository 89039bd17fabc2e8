/*
 * Extends the framework's browser capability detection with two child entries, Safari60_bugfix and
 * Safari85_bugfix. Each Process hook hands the request to a check that reads the
 * appleWebTechnologyVersion capability already in the dictionary. Only when that value is a run of
 * three or more digits does the check override the scripting and callback capabilities and record
 * the child browser name. PopulateBrowserElements ties each child to its parent name.
 */
namespace ASP {
    
    #pragma warning disable 1591
    
    public class ApplicationBrowserCapabilitiesFactory : System.Web.Configuration.BrowserCapabilitiesFactory {
        /// <summary>
        /// Left empty, so nothing beyond what the browser checks set is changed here.
        /// </summary>
        public override void ConfigureCustomCapabilities(System.Collections.Specialized.NameValueCollection headers, System.Web.HttpBrowserCapabilities browserCaps) {
        }
        
        protected virtual void Safari60ProcessBrowsers(bool ignoreApplicationBrowsers, System.Collections.Specialized.NameValueCollection headers, System.Web.HttpBrowserCapabilities browserCaps) {
            // When application browser definitions are ignored, the child check is skipped and the
            // capabilities keep the values the Safari60 entry gave them.
            if (ignoreApplicationBrowsers) {
                return;
            }
            Safari60_bugfixProcess(headers, browserCaps);
        }
        
        protected virtual void Safari85ProcessBrowsers(bool ignoreApplicationBrowsers, System.Collections.Specialized.NameValueCollection headers, System.Web.HttpBrowserCapabilities browserCaps) {
            if (ignoreApplicationBrowsers) {
                return;
            }
            Safari85_bugfixProcess(headers, browserCaps);
        }
        
        private bool Safari60_bugfixProcess(System.Collections.Specialized.NameValueCollection headers, System.Web.HttpBrowserCapabilities browserCaps) {
            System.Collections.IDictionary resultDictionary = browserCaps.Capabilities;
            string varappleWebTechnologyVersion = ((string)(resultDictionary["appleWebTechnologyVersion"]));
            bool result;
            System.Web.Configuration.RegexWorker regex0 = new System.Web.Configuration.RegexWorker(browserCaps);
            // The pattern needs the whole value to be three or more digits: "525" passes, "85"
            // fails on length and "525.13" fails on the dot.
            result = regex0.ProcessRegex(varappleWebTechnologyVersion, "^\\d{3,}$");
            if ((result == false)) {
                return false;
            }
            // These overrides and the AddBrowser call run only after a match, so a failed match
            // leaves the dictionary as it was.
            resultDictionary["ecmascriptversion"] = "1.4";
            resultDictionary["w3cdomversion"] = "1.0";
            resultDictionary["supportsCallback"] = "true";
            browserCaps.AddBrowser("Safari60_bugfix");
            return true;
        }
        
        private bool Safari85_bugfixProcess(System.Collections.Specialized.NameValueCollection headers, System.Web.HttpBrowserCapabilities browserCaps) {
            System.Collections.IDictionary resultDictionary = browserCaps.Capabilities;
            string varappleWebTechnologyVersion = ((string)(resultDictionary["appleWebTechnologyVersion"]));
            bool result;
            System.Web.Configuration.RegexWorker regex0 = new System.Web.Configuration.RegexWorker(browserCaps);
            // Same test as the Safari60 check; only the browser name added at the end differs.
            result = regex0.ProcessRegex(varappleWebTechnologyVersion, "^\\d{3,}$");
            if ((result == false)) {
                return false;
            }
            resultDictionary["ecmascriptversion"] = "1.4";
            resultDictionary["w3cdomversion"] = "1.0";
            resultDictionary["supportsCallback"] = "true";
            browserCaps.AddBrowser("Safari85_bugfix");
            return true;
        }
        
        protected override void PopulateMatchedHeaders(System.Collections.IDictionary dictionary) {
            base.PopulateMatchedHeaders(dictionary);
        }
        
        protected override void PopulateBrowserElements(System.Collections.IDictionary dictionary) {
            base.PopulateBrowserElements(dictionary);
            // Keys must equal the names passed to AddBrowser; the first item names the parent
            // entry.
            dictionary["Safari60_bugfix"] = new System.Web.UI.Triplet("Safari60", string.Empty, 5);
            dictionary["Safari85_bugfix"] = new System.Web.UI.Triplet("Safari85", string.Empty, 5);
        }
    }
    
    #pragma warning restore 1591
}
