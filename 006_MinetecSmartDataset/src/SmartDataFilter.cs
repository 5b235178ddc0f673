/*
 * Lazily enumerates a dataset's fields in one of three modes. Exist yields the stored fields. All
 * walks the complex type's members, skips nested complex types, and yields each stored field or a
 * fresh default-valued SmartData for a missing one. NotDefault yields only stored fields whose
 * value differs from the type default.
 */
using System.Collections.Generic;
using System.Collections;

namespace Minetec.SmartDataset
{
    internal class SmartDataFilter : IEnumerable<ISmartData>
    {
        public enum TypeValue { All = 0, NotDefault = 1,Exist = 2 }
        private Dictionary<string, ISmartData> _Fields;
        private ISmartDataComplexType _ComplexType;
        
        private TypeValue _TypeValue;
        private ISmartDataset _Parent;

        public SmartDataFilter(ISmartDataset parent, Dictionary<string,ISmartData> fields, ISmartDataComplexType complexType, TypeValue typeValue)
        {
            _Parent = parent;
            _Fields = fields;
            _ComplexType = complexType;

            // Without a complex type the mode is forced to Exist.
            if (_ComplexType == null) _TypeValue = TypeValue.Exist;
            else _TypeValue = typeValue;
        }

        #region IEnumerable<ISmartData> Members

        public IEnumerator<ISmartData> GetEnumerator()
        {
            switch (_TypeValue)
            {
                case TypeValue.All:
                    // Fresh fields are built with the parent, so their constructor runs the Value
                    // setter and may raise events. They are not added to _Fields, so each
                    // enumeration creates new ones.
                    foreach (SmartDataType dataType in _ComplexType)
                    {
                        if (dataType.sdType == SDType.ComplexType) continue;
                        if (_Fields.ContainsKey(dataType.Name)) yield return _Fields[dataType.Name];
                        else yield return new SmartData(_Parent, dataType.Name, dataType);
                    }
                    break;
                case TypeValue.NotDefault:
                    if (_ComplexType == null)
                    {
                        foreach (ISmartData data in _Fields.Values) yield return data;
                    }
                    else
                    {
                        foreach (SmartDataType dataType in _ComplexType)
                        {
                            if (dataType.sdType == SDType.ComplexType) continue;
                            // Fields missing from the dictionary never appear in this mode.
                            if (_Fields.ContainsKey(dataType.Name) && _Fields[dataType.Name].Value != dataType.Default)
                                yield return _Fields[dataType.Name];
                        }
                    }
                    break;
                case TypeValue.Exist:
                    foreach (ISmartData data in _Fields.Values) yield return data;
                    break;
            }
        }

        #endregion

        #region IEnumerable Members

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return this.GetEnumerator();
        }

        #endregion
    }
}
