/*
 * Pairs a display text, returned by ToString, with any object, which Container hands back.
 */
namespace IOTAControl
{
    public class IotaMember
    {
        string _Definition = string.Empty;
        object _Data = null;

        public IotaMember(string Definition, object Data)
        {
            _Definition = Definition;
            _Data = Data;
        }

        public object Container { get { return _Data; } }

        public override string ToString()
        {
            return _Definition;
        }

    }
}
