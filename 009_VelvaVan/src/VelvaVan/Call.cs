/*
 * Places and answers phone calls through native platform functions. MakeCall copies the number
 * into a null-terminated char array, pins it, stores its address in a PhoneMakeCallInfo struct and
 * passes that struct by reference to PhoneMakeCall in phone.dll. AnswerCall instead injects a key
 * press through keybd_event from coredll.dll.
 */
using System.Runtime.InteropServices;

namespace Velvavan
{
    public class Call
    {

        /// <summary>
        /// Sequential layout with 4-byte packing keeps the six pointer-sized fields in declaration
        /// order, so the struct reaches PhoneMakeCall laid out as declared.
        /// </summary>
        [StructLayout(LayoutKind.Sequential,Pack=4)]
        private struct PhoneMakeCallInfo
        {
            public System.IntPtr cbSize;
            public System.IntPtr dwFlags;
            public System.IntPtr pszDestAddress;
            public System.IntPtr pszAppName;
            public System.IntPtr pszCalledParty;
            public System.IntPtr pszComment;
        }

        private static readonly long PMCF_DEFAULT = 0x00000001;
        private static readonly long PMCF_PROMPTBEFORECALLING = 0x00000002;

        [DllImport("phone.dll", EntryPoint = "PhoneMakeCall")]
        private extern static System.IntPtr PhoneMakeCall(ref PhoneMakeCallInfo ppmci);

        public static void MakeCall(string PhoneNumber)
        {
            bool PromptUser = false;
            //
            // Add a null at the end (not necessary but it's safer this 
            // way.
            //
            PhoneNumber = PhoneNumber + '\0';

            System.IntPtr result;
            
            //
            // Fill the PHONEMAKECALLINFO structure
            //
            char[] number= PhoneNumber.ToCharArray();
            unsafe
            {
                // fixed pins the array so the garbage collector cannot move it while PhoneMakeCall
                // reads through pszDestAddress; the pointer is valid only inside this block, so
                // the native call must stay within it.
                fixed (char* charptr=number)
                {
                    PhoneMakeCallInfo phoneInfo=new PhoneMakeCallInfo();
                    // cbSize carries the marshalled size of the struct, six IntPtr fields, for
                    // example 24 bytes where IntPtr is 4 bytes.
                    phoneInfo.cbSize= 
                        (System.IntPtr)System.Runtime.InteropServices.Marshal.SizeOf(phoneInfo);
                    phoneInfo.pszDestAddress=(System.IntPtr)charptr;

                    if (PromptUser)
                    {
                        phoneInfo.dwFlags = (System.IntPtr)PMCF_PROMPTBEFORECALLING; 
                    }
                    else
                    {
                        phoneInfo.dwFlags = (System.IntPtr)PMCF_DEFAULT; 
                    }

                    //
                    // make the phone call
                    //
                    result = PhoneMakeCall(ref phoneInfo);
                }
            }
        }

        //
        // Answer an incoming call
        //

        [DllImport("coredll.dll", EntryPoint = "keybd_event", CharSet = CharSet.Unicode)]
        private extern static void keybd_event(byte bVk, byte bScan, uint dwFlags, uint dwExtraInfo);
        public static void AnswerCall()
        {
            // Key code 114 is sent twice, first with flags 0 and then with 0x0002, keybd_event's
            // key-up flag, so the key is pressed and released once.
            keybd_event(114, 0, 0, 0);
            keybd_event(114, 0, 0x0002, 0);
        }
    }
}
