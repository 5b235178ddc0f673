/*
 * Pairs a key with a display text; ViewKeyText decides whether DisplayText and ToString show the
 * key, the text or both.
 */
using Minetec.Common;
using Minetec.Common.Properties;
namespace Minetec.Common
{
    public class KeyText
    {
        private string _Key;
        private string _Text;
        public static KeyText Nothing
        {
            get { return _Nothing; }
        }

        /// <summary>
        /// Shared instance with an empty key and the Errors.Nothing resource text.
        /// </summary>
        private static KeyText _Nothing = new KeyText("", Errors.Nothing);

        public KeyText(string key, string text):this(key,text,ViewKeyText.Text)
        {

        }
        private ViewKeyText _ViewKeyText = ViewKeyText.Text;
        /// <summary>
        /// Both functions are invoked once, here, so later changes to their results are not seen.
        /// </summary>
        public KeyText(System.Func<string> key, System.Func<string> text, ViewKeyText viewKeyText) : this(key(), text(), viewKeyText)
        {
        }
        public KeyText(string key, string text, ViewKeyText viewKeyText)
        {
            _Key = key;
            _Text = text;
            _ViewKeyText = viewKeyText;
        }
        public string Key
        {
            get { return _Key; }
        }
        public string Text
        {
            get { return _Text; }
        }

        public string DisplayText
        {
            get
            {
                switch (_ViewKeyText)
                {
                    case ViewKeyText.Key:
                        return Key;
                    case ViewKeyText.Both:
                        // Example: key "A1" and text "Steel" give "[A1] Steel". Any value other
                        // than Key or Both shows Text.
                        return string.Format("[{0}] {1}", Key, Text);
                    default: 
                        return Text;
                }
            }
        }

        public override string ToString()
        {
            return DisplayText;
        }
    }
}
