using System;
using System.Runtime.Serialization;
using System.Text;

namespace WELRONEX.MetaDraw
{
    [Serializable]
    internal class MDStreamHeader : ISerializable
    {
        private byte m_ubVerMajor;
        private byte m_ubVerMinor;
        private byte m_ubVerBuild;
        private byte m_ubRevision;
        private uint m_ulCount;
        private uint m_ulReserved;
        private string m_strSerNum;


        // The special constructor is used to deserialize values.
        MDStreamHeader(SerializationInfo pInfo, StreamingContext Context)
        {
            // Each key and Get method must match GetObjectData, for example VerMajor is written as
            // a byte and read with GetByte.
            m_ubVerMajor = pInfo.GetByte("VerMajor");
            m_ubVerMinor = pInfo.GetByte("VerMinor");
            m_ubVerBuild = pInfo.GetByte("VerBuild");
            m_ubRevision = pInfo.GetByte("Revision");
            m_ulCount = pInfo.GetUInt32("PropCount");
            m_ulReserved = pInfo.GetUInt32("Reserved");
            m_strSerNum = pInfo.GetString("SerNumber");
        }

        public MDStreamHeader(int lPropCount, string strSerNum)
        {
       		m_ubVerMajor = 2;
       		m_ubVerMinor = 0;
       		m_ubVerBuild = 15;
       		m_ubRevision = 1;
            // The cast is unchecked, so a negative count wraps; -1 is stored as 4294967295.
            m_ulCount = (uint)lPropCount;
            m_ulReserved = 0;
            m_strSerNum = strSerNum;
        }

        public uint GetCount()
        {
            return m_ulCount;
        }

        public virtual void GetObjectData(SerializationInfo pInfo, StreamingContext Context)
        {
            pInfo.AddValue("VerMajor", m_ubVerMajor);
            pInfo.AddValue("VerMinor", m_ubVerMinor);
            pInfo.AddValue("VerBuild", m_ubVerBuild);
            pInfo.AddValue("Revision", m_ubRevision);
            pInfo.AddValue("PropCount", m_ulCount);
            pInfo.AddValue("Reserved", m_ulReserved);
            pInfo.AddValue("SerNumber", m_strSerNum);
        }
    }
}
