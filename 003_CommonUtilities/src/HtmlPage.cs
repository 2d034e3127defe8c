/*
 * Downloads a URL's content as text and joins its lines with no line breaks between them.
 */
using System.Net;
using System.IO;


namespace Common.Utilities {
    public class HtmlPage {

        public static string read(string url) {
            using(WebClient wc = new WebClient())
            using(Stream ss = wc.OpenRead(url)) {
                StreamReader sr = new StreamReader(ss);

                string line = sr.ReadLine();
                string ret = line;
                while(line != null) {
                    line = sr.ReadLine();
                    // Appending the final null adds nothing, so the loop ends after the last real
                    // line.
                    ret += line;
                }

                ss.Close();
                return ret;
            }
        }
    }
}
