/*
 * Builds a three-string list at construction and exposes it as a plain object through Ar.
 */
namespace MyObject
{
    public class Data
    {
        private System.Collections.ArrayList _ar;
        /// <summary>
        /// Returns the same list instance, so a caller casting it back to ArrayList can change it.
        /// </summary>
        public object Ar { get { return _ar; } }
    
        public Data()
        {
            _ar = new System.Collections.ArrayList();
            _ar.Add("Pippo");
            _ar.Add("Pluto");
            _ar.Add("Paperino");
        }
    }
}
