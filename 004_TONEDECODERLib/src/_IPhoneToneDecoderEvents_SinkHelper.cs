using System.Runtime.InteropServices;
namespace TONEDECODERLib
{
    /// <summary>
    /// Implements the decoder event interface so it can receive the component's notifications and
    /// pass each one to the matching delegate field. No class interface is generated, so COM sees
    /// only that event interface. FHidden keeps the type out of type-library browsers.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _IPhoneToneDecoderEvents_SinkHelper : _IPhoneToneDecoderEvents
    {
        /// <summary>
        /// There is one public field per notification. A null field means nobody is subscribed, and
        /// that notification is dropped.
        /// </summary>
        public _IPhoneToneDecoderEvents_OnDTMFEventHandler m_OnDTMFDelegate;

        public _IPhoneToneDecoderEvents_OnSilenceStartEventHandler m_OnSilenceStartDelegate;

        public _IPhoneToneDecoderEvents_OnSilenceEndEventHandler m_OnSilenceEndDelegate;

        public _IPhoneToneDecoderEvents_OnFrequencyDetectedEventHandler m_OnFrequencyDetectedDelegate;

        public _IPhoneToneDecoderEvents_OnSpectrumDataEventHandler m_OnSpectrumDataDelegate;

        public _IPhoneToneDecoderEvents_OnTTYEventHandler m_OnTTYDelegate;

        public _IPhoneToneDecoderEvents_OnCallerIDEventHandler m_OnCallerIDDelegate;

        public _IPhoneToneDecoderEvents_OnDebugEventHandler m_OnDebugDelegate;

        public _IPhoneToneDecoderEvents_OnToneDetectedEventHandler m_OnToneDetectedDelegate;

        public _IPhoneToneDecoderEvents_OnMFEventHandler m_OnMFDelegate;

        public _IPhoneToneDecoderEvents_OnPagingEventHandler m_OnPagingDelegate;

        public _IPhoneToneDecoderEvents_OnSAMEEventHandler m_OnSAMEDelegate;

        public _IPhoneToneDecoderEvents_OnVMWIEventHandler m_OnVMWIDelegate;

        public int m_dwCookie;

        /// <summary>
        /// Signatures must match the event interface exactly, since the component calls these
        /// members through it. Arguments are forwarded unchanged and in the same order.
        /// </summary>
        public void OnDTMF(int a, int b)
        {
            if (m_OnDTMFDelegate != null)
            {
                m_OnDTMFDelegate(a, b);
            }
        }

        public void OnSilenceStart(int a)
        {
            if (m_OnSilenceStartDelegate != null)
            {
                m_OnSilenceStartDelegate(a);
            }
        }

        public void OnSilenceEnd(int a, int b)
        {
            if (m_OnSilenceEndDelegate != null)
            {
                m_OnSilenceEndDelegate(a, b);
            }
        }

        public void OnFrequencyDetected([In] double a, [In] double b, int c, int d)
        {
            if (m_OnFrequencyDetectedDelegate != null)
            {
                m_OnFrequencyDetectedDelegate(a, b, c, d);
            }
        }

        public void OnSpectrumData()
        {
            if (m_OnSpectrumDataDelegate != null)
            {
                m_OnSpectrumDataDelegate();
            }
        }

        public void OnTTY(int a, int b)
        {
            if (m_OnTTYDelegate != null)
            {
                m_OnTTYDelegate(a, b);
            }
        }

        public void OnCallerID(string a, string b, string c, string d, int e)
        {
            if (m_OnCallerIDDelegate != null)
            {
                m_OnCallerIDDelegate(a, b, c, d, e);
            }
        }

        public void OnDebug(string a, int b)
        {
            if (m_OnDebugDelegate != null)
            {
                m_OnDebugDelegate(a, b);
            }
        }

        public void OnToneDetected(int a, int b)
        {
            if (m_OnToneDetectedDelegate != null)
            {
                m_OnToneDetectedDelegate(a, b);
            }
        }

        public void OnMF(int a, int b)
        {
            if (m_OnMFDelegate != null)
            {
                m_OnMFDelegate(a, b);
            }
        }

        public void OnPaging(int a, int b)
        {
            if (m_OnPagingDelegate != null)
            {
                m_OnPagingDelegate(a, b);
            }
        }

        public void OnSAME(string a, int b)
        {
            if (m_OnSAMEDelegate != null)
            {
                m_OnSAMEDelegate(a, b);
            }
        }

        public void OnVMWI(VMWI_STATUS a, int b, int c)
        {
            if (m_OnVMWIDelegate != null)
            {
                m_OnVMWIDelegate(a, b, c);
            }
        }

        /// <summary>
        /// Internal, so only code in this assembly can create the sink. Every delegate starts null
        /// and the cookie starts at zero, so no notification reaches a handler until a field is
        /// assigned.
        /// </summary>
        internal _IPhoneToneDecoderEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_OnDTMFDelegate = null;
            m_OnSilenceStartDelegate = null;
            m_OnSilenceEndDelegate = null;
            m_OnFrequencyDetectedDelegate = null;
            m_OnSpectrumDataDelegate = null;
            m_OnTTYDelegate = null;
            m_OnCallerIDDelegate = null;
            m_OnDebugDelegate = null;
            m_OnToneDetectedDelegate = null;
            m_OnMFDelegate = null;
            m_OnPagingDelegate = null;
            m_OnSAMEDelegate = null;
            m_OnVMWIDelegate = null;
        }
    }

}
