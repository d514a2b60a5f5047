/*
 * Holds one name/value pair and writes it through ISerializable under the keys "N" and "V". The
 * private constructor reads the same keys back, so the value's runtime type must itself be
 * serializable.
 */
using System;
using System.Runtime.Serialization;
using System.Text;

namespace WELRONEX.MetaDraw
{
    [Serializable]
    internal class MDStreamData : ISerializable
    {
        private string m_strName;
        private object m_objValue;

        // The special constructor is used to deserialize values.
        MDStreamData(SerializationInfo pInfo, StreamingContext Context)
        {
            // These keys must match GetObjectData; renaming either side breaks reading streams
            // already written.
            m_strName = pInfo.GetString("N");
            m_objValue = pInfo.GetValue("V", typeof(object));
        }

        public MDStreamData(string strName, object objValue)
        {
            m_strName = strName;
            m_objValue = objValue;
        }

        public string Name()
        {
            return m_strName;
        }

        public object Value()
        {
            return m_objValue;
        }

        public virtual void GetObjectData(SerializationInfo pInfo, StreamingContext Context)
        {
            pInfo.AddValue("N", m_strName);
            pInfo.AddValue("V", m_objValue);
        }
    }
}
