/*
 * Holds one device's details in five private fields, each behind a setter and getter pair, with no
 * validation or defaults. Every getter returns null until its setter has run.
 * DeviceInfoForm.DisplayDeviceInfo reads all five fields, so a caller fills them before passing
 * the object there.
 */
namespace TMS_Sample
{
    //CDeviceInfo provides a set of device information
    public class CDeviceInfo
    {
        private string m_pbyDeviceName;
        private string m_pbyFirmVersion;
        private string m_pbyManufacture;
        private string m_pbySerialNumber;
        /// <summary>
        /// Stored by reference, not copied. DisplayDeviceInfo tests bits 0x02, 0x08 and 0x10 of
        /// element 0, so the array needs at least one byte before it is displayed.
        /// </summary>
        private byte[] m_pbyTypeID_B;

        //constructer of CDeviceInfo
        public CDeviceInfo() { }
        public void SetDeviceName(string pbyDeviceName){
            m_pbyDeviceName = pbyDeviceName;
        }
        public string GetDeviceName() {
            return m_pbyDeviceName;
        }

        public void SetFirmVersion(string pbyFirmVersion) {
            m_pbyFirmVersion = pbyFirmVersion;
        }
        public string GetFirmVersion() {
            return m_pbyFirmVersion;
        }

        public void SetManufacture(string pbyManufacture) {
            m_pbyManufacture = pbyManufacture;
        }
        public string GetManufacture() {
            return m_pbyManufacture;
        }

        public void SetSerialNumber(string pbySerialNumber) {
            m_pbySerialNumber = pbySerialNumber;
        }
        public string GetSerialNumber() {
            return m_pbySerialNumber;
        }

        public void SetTypeIdB(byte[] pbyTypeID_B) {
            m_pbyTypeID_B = pbyTypeID_B;
        }
        public byte[] GetTypeIdB() {
            return m_pbyTypeID_B;
        }
    }
}
