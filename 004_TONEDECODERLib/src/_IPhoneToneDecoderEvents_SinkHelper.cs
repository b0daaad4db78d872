/*
 * Receives the _IPhoneToneDecoderEvents callbacks and forwards each one to a matching public
 * delegate field, so callers subscribe to decoder events by assigning delegates. Each interface
 * method checks its own field and does nothing when that field is null, so unsubscribed events are
 * dropped silently. The internal constructor starts every delegate as null and the cookie as zero,
 * so the fields are filled in after construction. The attributes hide the class in type-library
 * browsers and give it no generated class interface, so COM sees only the event interface it
 * implements.
 */
using System.Runtime.InteropServices;
namespace TONEDECODERLib
{
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _IPhoneToneDecoderEvents_SinkHelper : _IPhoneToneDecoderEvents
    {
        /// <summary>
        /// There is one delegate field per event method; each is public so the owner can assign or
        /// clear it directly, and a null field mutes that event.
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

        /// <summary>
        /// This integer cookie is kept alongside the delegates; this class only sets it to zero and
        /// never reads it.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// Arguments pass through unchanged, a combined delegate runs all its handlers in order,
        /// and any exception a handler throws propagates back to the caller.
        /// </summary>
        public void OnDTMF(int Key, int Position)
        {
            if (m_OnDTMFDelegate != null)
            {
                m_OnDTMFDelegate(Key, Position);
            }
        }

        public void OnSilenceStart(int StartPos)
        {
            if (m_OnSilenceStartDelegate != null)
            {
                m_OnSilenceStartDelegate(StartPos);
            }
        }

        public void OnSilenceEnd(int EndPos, int duration)
        {
            if (m_OnSilenceEndDelegate != null)
            {
                m_OnSilenceEndDelegate(EndPos, duration);
            }
        }

        /// <summary>
        /// [In] marks both doubles as input-only for marshaling; they are forwarded exactly as
        /// received.
        /// </summary>
        public void OnFrequencyDetected([In] double Frequency, [In] double secondFreq, int duration, int StartPos)
        {
            if (m_OnFrequencyDetectedDelegate != null)
            {
                m_OnFrequencyDetectedDelegate(Frequency, secondFreq, duration, StartPos);
            }
        }

        public void OnSpectrumData()
        {
            if (m_OnSpectrumDataDelegate != null)
            {
                m_OnSpectrumDataDelegate();
            }
        }

        public void OnTTY(int RecvChar, int Position)
        {
            if (m_OnTTYDelegate != null)
            {
                m_OnTTYDelegate(RecvChar, Position);
            }
        }

        /// <summary>
        /// All five strings, DateTime included, are forwarded as plain text and are not parsed or
        /// validated here.
        /// </summary>
        public void OnCallerID(string Name, string CallerNumber, string CalledNumber, string DateTime, int Position)
        {
            if (m_OnCallerIDDelegate != null)
            {
                m_OnCallerIDDelegate(Name, CallerNumber, CalledNumber, DateTime, Position);
            }
        }

        public void OnDebug(string sMsg, int RefCode)
        {
            if (m_OnDebugDelegate != null)
            {
                m_OnDebugDelegate(sMsg, RefCode);
            }
        }

        public void OnToneDetected(int AppSpecific, int Position)
        {
            if (m_OnToneDetectedDelegate != null)
            {
                m_OnToneDetectedDelegate(AppSpecific, Position);
            }
        }

        public void OnMF(int Key, int Position)
        {
            if (m_OnMFDelegate != null)
            {
                m_OnMFDelegate(Key, Position);
            }
        }

        public void OnPaging(int Key, int Position)
        {
            if (m_OnPagingDelegate != null)
            {
                m_OnPagingDelegate(Key, Position);
            }
        }

        public void OnSAME(string RecvData, int Position)
        {
            if (m_OnSAMEDelegate != null)
            {
                m_OnSAMEDelegate(RecvData, Position);
            }
        }

        /// <summary>
        /// The VMWI_STATUS value is passed on as received, with no range check against its defined
        /// members.
        /// </summary>
        public void OnVMWI(VMWI_STATUS Status, int ParamsData, int Position)
        {
            if (m_OnVMWIDelegate != null)
            {
                m_OnVMWIDelegate(Status, ParamsData, Position);
            }
        }

        /// <summary>
        /// Being internal, only code in this assembly can create the sink; the explicit assignments
        /// repeat the default values the fields already have.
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
