/*
 * Holds one condition of a translated SQL query as four plain strings (a left expression, an
 * operator, a right expression and a condition type), each read and written directly with no
 * checks.
 */
using Minetec.Common;

namespace Minetec.DataAccess.SQLTranslator
{
   internal class ConditionDescription : Minetec.Common.IConditonDescription
    {
        #region IConditonDescription Members

        /// <summary>
        /// The fields are never validated or combined here, so any property left unset returns
        /// null.
        /// </summary>
        private string _LeftExpression;

        public string LeftExpression
        {
            get { return _LeftExpression; }
            set { _LeftExpression = value; }
        }

        private string _RightExpression;

        public string RightExpression
        {
            get { return _RightExpression; }
            set { _RightExpression = value; }
        }

        private string _Operator;

        public string Operator
        {
            get { return _Operator; }
            set { _Operator = value; }
        }

        private string _ConditionType;

        public string ConditionType
        {
            get { return _ConditionType; }
            set { _ConditionType = value; }
        }

        #endregion
    
    }
}
