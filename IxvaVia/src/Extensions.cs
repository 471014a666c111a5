/*
 * Extension that uppercases a string and turns underscores into spaces.
 */
using ZedGraph;

namespace IxvaVia {
    public static class Extensions {
        public static string IgnoreCase_Underscores(this string s) {
            var result = "";
            result = s.ToUpper().Replace('_',' ');
            return result;
        }

    }    
}
