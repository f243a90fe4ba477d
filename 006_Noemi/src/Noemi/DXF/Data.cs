/*
 * One DXF group code paired with its value, the unit every element stores.
 */
namespace Noemi.DXF
{
    public struct Data
    {
        public int code;
        public object value;

        public Data(int code, object value)
        {
            this.code = code;
            this.value = value;
        }
    }
}
