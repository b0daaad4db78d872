#pragma warning disable CS1591

namespace SPECTRUMVIEWLib
{

    /// <summary>
    /// Without an InterfaceType attribute this interface binds through the vtable. Members must
    /// keep this declaration order to line up with the control's slots. Do not reorder, insert or
    /// remove members.
    /// </summary>
    [System.Runtime.InteropServices.Guid("C185C6C1-123C-4C75-B506-E64FE8DAFDD9")]
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable | System.Runtime.InteropServices.TypeLibTypeFlags.FDual)]
    public interface ISpectrumView {

        /// <summary>
        /// Struct marshaling passes FreqArray as a VARIANT, so a managed array arrives as a
        /// SAFEARRAY. The int is the control's return value, and a failing HRESULT becomes a
        /// COMException.
        /// </summary>
        [System.Runtime.InteropServices.DispId(4)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int Draw([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object FreqArray);


        /// <summary>
        /// In marks WaveBuffer as input only. Like FreqArray, it is wrapped in a VARIANT.
        /// </summary>
        [System.Runtime.InteropServices.DispId(7)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int DrawEx([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object WaveBuffer);


        [System.Runtime.InteropServices.DispId(9)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Clear();


        [System.Runtime.InteropServices.DispId(10)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SetIndicatorVolume(float VolumedB);


        /// <summary>
        /// Keep -552 unchanged; the control publishes this member under that id.
        /// </summary>
        [System.Runtime.InteropServices.DispId(-552)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AboutBox();
    }

    /// <summary>
    ///    The delegate for the OnLButtonDown method of the _ISpectrumViewEvents event interface.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _ISpectrumViewEvents_OnLButtonDownEventHandler([System.Runtime.InteropServices.In()] int xPos, int yPos, int wParam);

    /// <summary>
    ///    The delegate for the OnLButtonUp method of the _ISpectrumViewEvents event interface.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _ISpectrumViewEvents_OnLButtonUpEventHandler([System.Runtime.InteropServices.In()] int xPos, int yPos, int wParam);

    /// <summary>
    ///    The delegate for the OnMouseMove method of the _ISpectrumViewEvents event interface.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _ISpectrumViewEvents_OnMouseMoveEventHandler([System.Runtime.InteropServices.In()] int xPos, int yPos, int wParam);

    /// <summary>
    ///    The delegate for the OnRButtonDown method of the _ISpectrumViewEvents event interface.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _ISpectrumViewEvents_OnRButtonDownEventHandler([System.Runtime.InteropServices.In()] int xPos, int yPos, int wParam);

    /// <summary>
    ///    The delegate for the OnRButtonUp method of the _ISpectrumViewEvents event interface.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _ISpectrumViewEvents_OnRButtonUpEventHandler([System.Runtime.InteropServices.In()] int xPos, int yPos, int wParam);

    /// <summary>
    ///    The delegate for the OnPeak method of the _ISpectrumViewEvents event interface.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _ISpectrumViewEvents_OnPeakEventHandler(float Value);

    /// <summary>
    ///    The event interface of SpectrumView.
    /// </summary>
    [System.Runtime.InteropServices.Guid("315644E5-029B-4EBD-B52F-2D4F457573B0")]
    [System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    [System.Runtime.InteropServices.ComImport()]
    public interface _ISpectrumViewEvents {

        /// <summary>
        /// The control raises these events through IDispatch by DispId. The ids 1 to 6 must match
        /// the control's event ids, while declaration order plays no part in the call.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnLButtonDown([System.Runtime.InteropServices.In()] int xPos, int yPos, int wParam);


        [System.Runtime.InteropServices.DispId(2)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnLButtonUp([System.Runtime.InteropServices.In()] int xPos, int yPos, int wParam);


        [System.Runtime.InteropServices.DispId(3)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnMouseMove([System.Runtime.InteropServices.In()] int xPos, int yPos, int wParam);


        [System.Runtime.InteropServices.DispId(4)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnRButtonDown([System.Runtime.InteropServices.In()] int xPos, int yPos, int wParam);


        [System.Runtime.InteropServices.DispId(5)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnRButtonUp([System.Runtime.InteropServices.In()] int xPos, int yPos, int wParam);


        [System.Runtime.InteropServices.DispId(6)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnPeak(float Value);
    }

    /// <summary>
    ///    Implements the _ISpectrumViewEvents event interface and raises the _ISpectrumViewEvents
    ///    events of the object that implements that interface.
    /// </summary>
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class _ISpectrumViewEvents_SinkHelper : _ISpectrumViewEvents {

        /// <summary>
        /// Called by the control on a left button press. The arguments arrive in the order
        /// xPos, yPos, wParam and are passed on unchanged. With no delegate assigned, the event is
        /// dropped.
        /// </summary>
        public void OnLButtonDown(int xPos, int yPos, int wParam) {
            if (this.m_OnLButtonDownDelegate != null) {
                this.m_OnLButtonDownDelegate(xPos, yPos, wParam);
            }
        }

        /// <summary>
        /// Same forwarding as OnLButtonDown, for the left button release.
        /// </summary>
        public void OnLButtonUp(int xPos, int yPos, int wParam) {
            if (this.m_OnLButtonUpDelegate != null) {
                this.m_OnLButtonUpDelegate(xPos, yPos, wParam);
            }
        }

        /// <summary>
        /// Same forwarding as OnLButtonDown, for pointer movement.
        /// </summary>
        public void OnMouseMove(int xPos, int yPos, int wParam) {
            if (this.m_OnMouseMoveDelegate != null) {
                this.m_OnMouseMoveDelegate(xPos, yPos, wParam);
            }
        }

        /// <summary>
        /// Same forwarding as OnLButtonDown, for a right button press.
        /// </summary>
        public void OnRButtonDown(int xPos, int yPos, int wParam) {
            if (this.m_OnRButtonDownDelegate != null) {
                this.m_OnRButtonDownDelegate(xPos, yPos, wParam);
            }
        }

        /// <summary>
        /// Same forwarding as OnLButtonDown, for the right button release.
        /// </summary>
        public void OnRButtonUp(int xPos, int yPos, int wParam) {
            if (this.m_OnRButtonUpDelegate != null) {
                this.m_OnRButtonUpDelegate(xPos, yPos, wParam);
            }
        }

        /// <summary>
        /// Forwards the control's peak value unchanged, and drops it when no handler is assigned.
        /// </summary>
        public void OnPeak(float Value) {
            if (this.m_OnPeakDelegate != null) {
                this.m_OnPeakDelegate(Value);
            }
        }

        /// <summary>
        ///    The <see cref="_ISpectrumViewEvents_OnLButtonDownEventHandler" /> delegate, which lets a .NET client bind the given delegate to the event.
        /// </summary>
        public _ISpectrumViewEvents_OnLButtonDownEventHandler m_OnLButtonDownDelegate;

        /// <summary>
        ///    The <see cref="_ISpectrumViewEvents_OnLButtonUpEventHandler" /> delegate, which lets a .NET client bind the given delegate to the event.
        /// </summary>
        public _ISpectrumViewEvents_OnLButtonUpEventHandler m_OnLButtonUpDelegate;

        /// <summary>
        ///    The <see cref="_ISpectrumViewEvents_OnMouseMoveEventHandler" /> delegate, which lets a .NET client bind the given delegate to the event.
        /// </summary>
        public _ISpectrumViewEvents_OnMouseMoveEventHandler m_OnMouseMoveDelegate;

        /// <summary>
        ///    The <see cref="_ISpectrumViewEvents_OnRButtonDownEventHandler" /> delegate, which lets a .NET client bind the given delegate to the event.
        /// </summary>
        public _ISpectrumViewEvents_OnRButtonDownEventHandler m_OnRButtonDownDelegate;

        /// <summary>
        ///    The <see cref="_ISpectrumViewEvents_OnRButtonUpEventHandler" /> delegate, which lets a .NET client bind the given delegate to the event.
        /// </summary>
        public _ISpectrumViewEvents_OnRButtonUpEventHandler m_OnRButtonUpDelegate;

        /// <summary>
        ///    The <see cref="_ISpectrumViewEvents_OnPeakEventHandler" /> delegate, which lets a .NET client bind the given delegate to the event.
        /// </summary>
        public _ISpectrumViewEvents_OnPeakEventHandler m_OnPeakDelegate;

        /// <summary>
        /// The constructor sets this to 0, and nothing else in this class reads or changes it.
        /// Whoever connects the sink owns its value.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// Internal, so only this assembly can create sinks. Every handler starts null, so all
        /// events are ignored until a delegate is assigned.
        /// </summary>
        internal _ISpectrumViewEvents_SinkHelper() {
            this.m_dwCookie = 0;
            this.m_OnLButtonDownDelegate = null;
            this.m_OnLButtonUpDelegate = null;
            this.m_OnMouseMoveDelegate = null;
            this.m_OnRButtonDownDelegate = null;
            this.m_OnRButtonUpDelegate = null;
            this.m_OnPeakDelegate = null;
        }
    }

    /// <summary>
    /// Values are the integers the control expects. Keep them equal to
    /// __MIDL___MIDL_itf_SpectrumView_0000_0003.
    /// </summary>
    public enum CHANNEL_OPT {

        /// <summary>
        ///    The enumeration value LEFT_CHANNEL stands for the integer 0.
        /// </summary>
        LEFT_CHANNEL = 0,

        /// <summary>
        ///    The enumeration value RIGHT_CHANNEL stands for the integer 1.
        /// </summary>
        RIGHT_CHANNEL = 1,
    }

    /// <summary>
    /// Same integers as __MIDL___MIDL_itf_SpectrumView_0000_0001, so change both together.
    /// </summary>
    public enum GRAPY_DISPLAY {

        /// <summary>
        ///    The enumeration value Spectrum_Lines stands for the integer 0.
        /// </summary>
        Spectrum_Lines = 0,

        /// <summary>
        ///    The enumeration value Spectrum_Area stands for the integer 1.
        /// </summary>
        Spectrum_Area = 1,

        /// <summary>
        ///    The enumeration value WAVE_Lines stands for the integer 2.
        /// </summary>
        WAVE_Lines = 2,

        /// <summary>
        ///    The enumeration value Volume_Indicator stands for the integer 3.
        /// </summary>
        Volume_Indicator = 3,
    }

    /// <summary>
    /// Values are indexes, not the number in each name: RANGE_96 is 4 and RANGE_120 is 5. Keep them
    /// in step with __MIDL___MIDL_itf_SpectrumView_0000_0002.
    /// </summary>
    public enum INDICATOR_RANGE {

        /// <summary>
        ///    The enumeration value RANGE_24 stands for the integer 0.
        /// </summary>
        RANGE_24 = 0,

        /// <summary>
        ///    The enumeration value RANGE_48 stands for the integer 1.
        /// </summary>
        RANGE_48 = 1,

        /// <summary>
        ///    The enumeration value RANGE_60 stands for the integer 2.
        /// </summary>
        RANGE_60 = 2,

        /// <summary>
        ///    The enumeration value RANGE_72 stands for the integer 3.
        /// </summary>
        RANGE_72 = 3,

        /// <summary>
        ///    The enumeration value RANGE_96 stands for the integer 4.
        /// </summary>
        RANGE_96 = 4,

        /// <summary>
        ///    The enumeration value RANGE_120 stands for the integer 5.
        /// </summary>
        RANGE_120 = 5,
    }

    #region Helper types
    #region __MIDL___MIDL_itf_SpectrumView_0000_0001

    /// <summary>
    /// Duplicates GRAPY_DISPLAY value for value.
    /// </summary>
    public enum __MIDL___MIDL_itf_SpectrumView_0000_0001 {

        /// <summary>
        ///    The enumeration value Spectrum_Lines stands for the integer 0.
        /// </summary>
        Spectrum_Lines = 0,

        /// <summary>
        ///    The enumeration value Spectrum_Area stands for the integer 1.
        /// </summary>
        Spectrum_Area = 1,

        /// <summary>
        ///    The enumeration value WAVE_Lines stands for the integer 2.
        /// </summary>
        WAVE_Lines = 2,

        /// <summary>
        ///    The enumeration value Volume_Indicator stands for the integer 3.
        /// </summary>
        Volume_Indicator = 3,
    }
    #endregion

    #region __MIDL___MIDL_itf_SpectrumView_0000_0002

    /// <summary>
    /// Duplicates INDICATOR_RANGE value for value.
    /// </summary>
    public enum __MIDL___MIDL_itf_SpectrumView_0000_0002 {

        /// <summary>
        ///    The enumeration value RANGE_24 stands for the integer 0.
        /// </summary>
        RANGE_24 = 0,

        /// <summary>
        ///    The enumeration value RANGE_48 stands for the integer 1.
        /// </summary>
        RANGE_48 = 1,

        /// <summary>
        ///    The enumeration value RANGE_60 stands for the integer 2.
        /// </summary>
        RANGE_60 = 2,

        /// <summary>
        ///    The enumeration value RANGE_72 stands for the integer 3.
        /// </summary>
        RANGE_72 = 3,

        /// <summary>
        ///    The enumeration value RANGE_96 stands for the integer 4.
        /// </summary>
        RANGE_96 = 4,

        /// <summary>
        ///    The enumeration value RANGE_120 stands for the integer 5.
        /// </summary>
        RANGE_120 = 5,
    }
    #endregion

    #region __MIDL___MIDL_itf_SpectrumView_0000_0003

    /// <summary>
    /// Duplicates CHANNEL_OPT value for value.
    /// </summary>
    public enum __MIDL___MIDL_itf_SpectrumView_0000_0003 {

        /// <summary>
        ///    The enumeration value LEFT_CHANNEL stands for the integer 0.
        /// </summary>
        LEFT_CHANNEL = 0,

        /// <summary>
        ///    The enumeration value RIGHT_CHANNEL stands for the integer 1.
        /// </summary>
        RIGHT_CHANNEL = 1,
    }
    #endregion
    #endregion
}
#pragma warning restore CS1591
