/*
 * Read-only record of one failed match, holding a title, message, smart data type name and the
 * offending value, all fixed by the constructor.
 */
using Minetec.Common.Properties;

namespace Minetec.SmartDataset
{
    internal class SmartDataMatchError : ISmartDataMatchError
    {
        private string _Title;
        private string _Message;
        private string _SmartDataType;
        private object _Value;

        public SmartDataMatchError(string title, string message, string smartDataType, object value)
        {
            _Title = title;
            _Message = message;
            _SmartDataType = smartDataType;
            _Value = value;
        }

        /// <summary>
        /// Caption and Text expose the constructor's title and message under other names.
        /// </summary>
        public string Caption
        {
            get { return _Title; }
        }

        public string Text
        {
            get { return _Message; }
        }

        public string SmartDataType
        {
            get { return _SmartDataType; }
        }

        public object Value
        {
            get { return _Value; }
        }
    }
}
