using System;
using System.ComponentModel;
using System.Text;
using System.Runtime.InteropServices;
using OpenNETCF.Tapi;


namespace telnoNix.telnoNix
{
    public class GetDevice
    {
        private struct _GeneralInfo
        {
            public string Manufacturer;
            public string Model;
            public string Revision;
            public string SerialNumber;
            public string SubscriberNumber;
        }

        [DllImport("cellcore.dll", SetLastError=true, ExactSpelling=true, CharSet=CharSet.Ansi, EntryPoint="lineGetGeneralInfo")]
        private static extern int lineGetGeneralInfo(IntPtr hLine, byte[] lpLineGeneralInfo);

        private _GeneralInfo GetGeneralInfo(Line l)
        {
            byte[] ab = new byte[513];
            // The first four bytes tell the call the buffer's total size, here 512.
            BitConverter.GetBytes(512).CopyTo(ab, 0);

            // A nonzero result is the TAPI error code: it throws a Win32Exception carrying that code, with the
            // code also shown in hex in the message.
            int result = lineGetGeneralInfo(l.hLine, ab);
            if(result != 0)
            {
                throw new Win32Exception(result, "TAPI Error: " + result.ToString("X"));
            }

            _GeneralInfo gi = new _GeneralInfo();

            // Each field has an int32 byte length followed by an int32 byte offset into the same
            // buffer. The pairs start at byte 12 and step by 8, so the fifth pair is at bytes 44
            // and 48.
            var VarLen = BitConverter.ToInt32(ab, 12);
            var VarOff = BitConverter.ToInt32(ab, 16);
            gi.Manufacturer = Encoding.Unicode.GetString(ab, VarOff, VarLen);
            // The text is cut at its first null character, where it has one (an empty field has none).
            gi.Manufacturer = gi.Manufacturer.Split('\0')[0];

            VarLen = BitConverter.ToInt32(ab, 20);
            VarOff = BitConverter.ToInt32(ab, 24);
            gi.Model = Encoding.Unicode.GetString(ab, VarOff, VarLen);
            gi.Model = gi.Model.Split('\0')[0];

            VarLen = BitConverter.ToInt32(ab, 28);
            VarOff = BitConverter.ToInt32(ab, 32);
            gi.Revision = Encoding.Unicode.GetString(ab, VarOff, VarLen);
            gi.Revision = gi.Revision.Split('\0')[0];
            
            VarLen = BitConverter.ToInt32(ab, 36);
            VarOff = BitConverter.ToInt32(ab, 40);
            gi.SerialNumber = Encoding.Unicode.GetString(ab, VarOff, VarLen);
            gi.SerialNumber = gi.SerialNumber.Substring(0, gi.SerialNumber.IndexOf('\0'));

            VarLen = BitConverter.ToInt32(ab, 44);
            VarOff = BitConverter.ToInt32(ab, 48);
            gi.SubscriberNumber = Encoding.Unicode.GetString(ab, VarOff, VarLen);
            gi.SubscriberNumber = gi.SubscriberNumber.Split('\0')[0];

            return gi;
        }

        public GetDevice() { }

        public Array info()
        {
            Tapi t = new OpenNETCF.Tapi.Tapi();
            t.Initialize();

            var l = t.CreateLine(0, LINEMEDIAMODE.INTERACTIVEVOICE, LINECALLPRIVILEGE.MONITOR);

            try
            {
                _GeneralInfo gi = GetGeneralInfo(l);

                // Subscriber number comes before serial number here, and the sixth slot stays null.
                return new string[]{gi.Manufacturer, gi.Model, gi.Revision, gi.SubscriberNumber, gi.SerialNumber, null};
            }
            finally
            {
                l.Dispose();
                t.Shutdown();
            }
        }
    }
}
