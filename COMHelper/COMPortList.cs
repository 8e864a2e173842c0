/*
 * Joins the machine's serial port names into one comma-separated string and passes the number of
 * ports back through the out parameter.
 */
using System;
using System.Linq;
using System.Text;
using System.Runtime.InteropServices;

namespace COMHelper
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class COMPortList : MarshalByRefObject
    {
        public string GetPorts(out int count)
        {
            var sb = new StringBuilder();
            string[] portList = System.IO.Ports.SerialPort.GetPortNames();
            for (int i = 0; i < portList.Length; i++)
            {
                // Only the first name gets no leading comma; with no ports the result is empty and
                // count is 0.
                if (i == 0)
                    sb.Append(portList[i]); 
                else
                    sb.Append("," + portList[i]);  // Chữ phân cách là ","
            }
            count = portList.Length;
            return sb.ToString();
        }
    }
}
