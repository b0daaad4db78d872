/*
 * Declares the .NET face of a COM tone-decoding component. It covers dual interfaces for the
 * decoder and its tuning objects, a creatable class that binds them, the dispatch interface the
 * component fires events through, delegates shaped like some of those events, and the integer
 * enums they exchange. A host creates PhoneToneDecoderClass, sets the Monitor switches and tuning
 * values, and feeds audio through Source or the WaveStream calls. It gets results from calls on
 * _IPhoneToneDecoderEvents or by reading ReceivedDTMFs. No interface or class member has a managed
 * body, so names, DispIds, member order and marshalling must match the component's type library.
 */
namespace TONEDECODERLib {
    /// <summary>
    /// ComImport binds this interface to the COM interface with the given GUID, and TypeLibType
    /// 4160 is FDual combined with FDispatchable. With no InterfaceType attribute the runtime
    /// treats it as dual. Early-bound calls therefore go through vtable slots in declaration order,
    /// starting at slot 7 after the three IUnknown and four IDispatch methods.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.Guid("54BD50C7-E15F-49CD-845A-3087AC52EAFF")]
    [System.Runtime.InteropServices.TypeLibType((short)4160)]
    public interface ICustomToneParams {
        /// <summary>
        /// The getter and setter share DispId 1, as a COM property get/put pair does, so late-bound
        /// callers reach both through one id. Early-bound calls use slot 7 for the getter and slot
        /// 8 for the setter.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1)]
        float SilenceThreshold {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1)]
            get;
            // None of these signatures carries PreserveSig. A failing HRESULT from the component
            // therefore surfaces here as a COMException instead of a return value, and the same
            // holds for every interface and class member in this namespace.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1)]
            [param: System.Runtime.InteropServices.In]
            set;
        }
        /// <summary>
        /// ComAliasName only records the type library's alias name. The enum itself crosses as a
        /// 32-bit integer, so a value outside the enum's named members still passes this side
        /// without any check.
        /// </summary>
        [System.Runtime.InteropServices.ComAliasName("TONEDECODERLib.FFT_WINDOW_TYPE")]
        [System.Runtime.InteropServices.DispId(2)]
        FFT_WINDOW_TYPE FFT_Window {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(2)]
            [return: System.Runtime.InteropServices.ComAliasName("TONEDECODERLib.FFT_WINDOW_TYPE")]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(2)]
            [param: System.Runtime.InteropServices.In]
            [param: System.Runtime.InteropServices.ComAliasName("TONEDECODERLib.FFT_WINDOW_TYPE")]
            set;
        }
        /// <summary>
        /// Integer durations cross as signed 32-bit values with no range check on this side. Zero
        /// or negative values reach the component exactly as given.
        /// </summary>
        [System.Runtime.InteropServices.DispId(3)]
        int minSilenceDuration {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(3)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(3)]
            [param: System.Runtime.InteropServices.In]
            set;
        }
        [System.Runtime.InteropServices.DispId(4)]
        float AmplitudeThreshold {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(4)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(4)]
            [param: System.Runtime.InteropServices.In]
            set;
        }
        /// <summary>
        /// This is the last declared member, so its getter and setter take slots 15 and 16. New
        /// members belong after it, because inserting one earlier shifts every later slot against
        /// the component's table.
        /// </summary>
        [System.Runtime.InteropServices.DispId(5)]
        int MaxTonesDuration {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(5)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(5)]
            [param: System.Runtime.InteropServices.In]
            set;
        }

    }
    /// <summary>
    /// Obtained through IPhoneToneDecoder.DTMFParams rather than created. Casting the returned
    /// wrapper to other interfaces goes through QueryInterface with the GUIDs, and a mismatch there
    /// appears as InvalidCastException. Its eight properties fill slots 7 through 22 in declaration
    /// order.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.TypeLibType((short)4160)]
    [System.Runtime.InteropServices.Guid("54BD50C7-E15F-49CD-845A-3087AC53EAFF")]
    public interface IDTMFParams {
        [System.Runtime.InteropServices.DispId(1)]
        int minDuration {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1)]
            [param: System.Runtime.InteropServices.In]
            set;
        }
        [System.Runtime.InteropServices.DispId(2)]
        int minIntervalDuration {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(2)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(2)]
            [param: System.Runtime.InteropServices.In]
            set;
        }
        [System.Runtime.InteropServices.DispId(3)]
        float Harmonic2nd_col {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(3)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(3)]
            [param: System.Runtime.InteropServices.In]
            set;
        }
        [System.Runtime.InteropServices.DispId(4)]
        float Harmonic2nd_row {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(4)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(4)]
            [param: System.Runtime.InteropServices.In]
            set;
        }
        /// <summary>
        /// Floats cross as 4-byte IEEE singles. A double such as 0.1 set here first narrows to the
        /// nearest single, so reading it back gives roughly 0.100000001 rather than 0.1.
        /// </summary>
        [System.Runtime.InteropServices.DispId(5)]
        float EnergyThreshold {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(5)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(5)]
            [param: System.Runtime.InteropServices.In]
            set;
        }
        [System.Runtime.InteropServices.DispId(6)]
        float Normal_twist {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(6)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(6)]
            [param: System.Runtime.InteropServices.In]
            set;
        }
        [System.Runtime.InteropServices.DispId(7)]
        float Reverse_twist {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(7)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(7)]
            [param: System.Runtime.InteropServices.In]
            set;
        }
        /// <summary>
        /// A bool on a COM interface marshals by default as VARIANT_BOOL, with true sent as -1 and
        /// false as 0. Any nonzero value coming back reads as true.
        /// </summary>
        [System.Runtime.InteropServices.DispId(8)]
        bool RelativePeakTest {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(8)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(8)]
            [param: System.Runtime.InteropServices.In]
            set;
        }

    }
    /// <summary>
    /// Two float properties at slots 7–8 and 9–10. The shown decoder interface has no property that
    /// returns this type.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.TypeLibType((short)4160)]
    [System.Runtime.InteropServices.Guid("54BD50C7-E15F-49CD-845A-3087AC55EAFF")]
    public interface IMonitorTonesParams {
        [System.Runtime.InteropServices.DispId(1)]
        float Tolerance {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1)]
            [param: System.Runtime.InteropServices.In]
            set;
        }
        [System.Runtime.InteropServices.DispId(2)]
        float NoiseThreshold {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(2)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(2)]
            [param: System.Runtime.InteropServices.In]
            set;
        }

    }
    /// <summary>
    /// The decoder's main interface. It shares its GUID with the PhoneToneDecoder coclass
    /// interface, so both names reach the same COM interface. DispIds here do not follow slot
    /// order: ids 11, 17, 18, 22, 31 and 41 come before 3 through 10, so the slot of a member can
    /// only be read from its position in the declaration.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.Guid("818DD928-DC2E-4BE6-8D15-52AC2A1A630E")]
    [System.Runtime.InteropServices.TypeLibType((short)4160)]
    public interface IPhoneToneDecoder {
        /// <summary>
        /// DispId -552 is the standard OLE id for a control's About command. Hosts find it by that
        /// id, while early binding puts it at slot 7, first in this interface.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(-552)]
        void AboutBox();
        /// <summary>
        /// Takes one double and returns one double by value. The double is the method's retval,
        /// delivered only after the HRESULT has been checked.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1)]
        double GetfrequencyDB(double Frequency);
        /// <summary>
        /// FreqArray comes back as a VARIANT converted to object, and the int return is separate
        /// from it. A VT_EMPTY result arrives as null. Any other content has whatever runtime type
        /// the component chose, so test it before casting.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(2)]
        int GetFreqsArrayDB([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] out object FreqArray);
        /// <summary>
        /// Buffer is passed in as a VARIANT. A managed byte[] is marshalled into a SAFEARRAY of
        /// unsigned bytes, and other array or scalar types produce other VARIANT types the
        /// component may not accept.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(11)]
        int WaveStreamInput([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Buffer);
        /// <summary>
        /// C# optional values are fixed at the call site. For example, MonitorTones_Add(5, 100, 50,
        /// 1000) sends Frequency2, Frequency3 and Frequency4 as 0 and both dB limits as 0f. The
        /// component cannot tell an omitted argument from an explicit zero. The first three
        /// arguments have no default.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(17)]
        void MonitorTones_Add(int AppSpecific, int MinPeriodOn, int MinPeriodOff, [System.Runtime.InteropServices.In] int Frequency1 = 0, [System.Runtime.InteropServices.In] int Frequency2 = 0, [System.Runtime.InteropServices.In] int Frequency3 = 0, [System.Runtime.InteropServices.In] int Frequency4 = 0, [System.Runtime.InteropServices.In] float MinAmpdB = 0f, [System.Runtime.InteropServices.In] float MaxAmpdB = 0f);
        /// <summary>
        /// Takes no arguments. It occupies slot 12, between MonitorTones_Add and WaveStreamInputEx.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(18)]
        void MonitorTones_Clear();
        /// <summary>
        /// BuffAddr is a raw address passed as an int, with cbSize beside it. Memory from a managed
        /// array has to be pinned, with fixed or a pinned GCHandle, so the garbage collector cannot
        /// move it while the call runs.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(22)]
        int WaveStreamInputEx(int BuffAddr, int cbSize);
        /// <summary>
        /// Slot 14; it has no parameters, and failures surface as COMException like every other
        /// member here.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(31)]
        void WaveStreamStart();
        /// <summary>
        /// Both values are out parameters, so callers pass uninitialised locals that the marshaller
        /// fills when the call returns. If the call throws, neither local is assigned.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(41)]
        void GetCenterFreqs(out double Frequency, out double secondFreq);
        /// <summary>
        /// The monitor switches, the DTMF tuning object, the wave source the decoder listens to and
        /// the keys received so far. They stand before WaveStreamEnd, which keeps its last slot.
        /// </summary>
        [System.Runtime.InteropServices.DispId(3)]
        bool MonitorDTMF {
            // The getter sits at slot 16 and the setter at slot 17. The six Monitor switches fill
            // slots 16 through 27 in getter/setter pairs, in the order declared.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(3)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(3)]
            [param: System.Runtime.InteropServices.In]
            set;
        }
        [System.Runtime.InteropServices.DispId(4)]
        bool MonitorMF {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(4)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(4)]
            [param: System.Runtime.InteropServices.In]
            set;
        }
        [System.Runtime.InteropServices.DispId(5)]
        bool MonitorCallerID {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(5)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(5)]
            [param: System.Runtime.InteropServices.In]
            set;
        }
        [System.Runtime.InteropServices.DispId(6)]
        bool MonitorTTY {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(6)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(6)]
            [param: System.Runtime.InteropServices.In]
            set;
        }
        [System.Runtime.InteropServices.DispId(7)]
        bool MonitorCustomTone {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(7)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(7)]
            [param: System.Runtime.InteropServices.In]
            set;
        }
        /// <summary>
        /// The last switch pair, at slots 26 and 27, with DTMFParams following at 28.
        /// </summary>
        [System.Runtime.InteropServices.DispId(8)]
        bool MonitorSAME {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(8)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(8)]
            [param: System.Runtime.InteropServices.In]
            set;
        }
        /// <summary>
        /// It has no setter, so it takes the single slot 28 and Source starts at 29. The tuning
        /// object cannot be replaced through this interface; callers read it and change its values
        /// through its own setters.
        /// </summary>
        [System.Runtime.InteropServices.DispId(9)]
        IDTMFParams DTMFParams {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(9)]
            get;
        }
        /// <summary>
        /// Marshals as a VARIANT in both directions. A COM wrapper goes in as its interface pointer
        /// and null as an empty VARIANT. The getter returns whatever the component holds, so test
        /// its type before use.
        /// </summary>
        [System.Runtime.InteropServices.DispId(10)]
        object Source {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(10)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(10)]
            [param: System.Runtime.InteropServices.In]
            set;
        }
        /// <summary>
        /// A BSTR string in both directions, at slots 31 and 32. It is writable as well as
        /// readable, and a null string crosses as a null BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispId(12)]
        string ReceivedDTMFs {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(12)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(12)]
            [param: System.Runtime.InteropServices.In]
            set;
        }
        /// <summary>
        /// Slot 33 with DispId 39. Early-bound callers rely on the slot and late-bound callers on
        /// the id, and the two are unrelated.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(39)]
        void WaveStreamEnd();
    }
    /// <summary>
    /// Five properties at slots 7 through 16. Rate and Mode carry TTY_RATE and TTY_MODE as 32-bit
    /// integers, while the three floats cross as singles.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.Guid("54BD50C7-E15F-49CD-845A-3087AC54EAFF")]
    [System.Runtime.InteropServices.TypeLibType((short)4160)]
    public interface ITTYParams {
        /// <summary>
        /// The ComAliasName attributes on the property and its accessors only keep the type library
        /// alias. The value is whatever integer the TTY_RATE member holds.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1)]
        [System.Runtime.InteropServices.ComAliasName("TONEDECODERLib.TTY_RATE")]
        TTY_RATE Rate {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1)]
            [return: System.Runtime.InteropServices.ComAliasName("TONEDECODERLib.TTY_RATE")]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1)]
            [param: System.Runtime.InteropServices.In]
            [param: System.Runtime.InteropServices.ComAliasName("TONEDECODERLib.TTY_RATE")]
            set;
        }
        [System.Runtime.InteropServices.ComAliasName("TONEDECODERLib.TTY_MODE")]
        [System.Runtime.InteropServices.DispId(2)]
        TTY_MODE Mode {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(2)]
            [return: System.Runtime.InteropServices.ComAliasName("TONEDECODERLib.TTY_MODE")]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(2)]
            [param: System.Runtime.InteropServices.In]
            [param: System.Runtime.InteropServices.ComAliasName("TONEDECODERLib.TTY_MODE")]
            set;
        }
        [System.Runtime.InteropServices.DispId(3)]
        float MarkFreq {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(3)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(3)]
            [param: System.Runtime.InteropServices.In]
            set;
        }
        [System.Runtime.InteropServices.DispId(4)]
        float SpaceFreq {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(4)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(4)]
            [param: System.Runtime.InteropServices.In]
            set;
        }
        [System.Runtime.InteropServices.DispId(5)]
        float SignalThreshold {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(5)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(5)]
            [param: System.Runtime.InteropServices.In]
            set;
        }

    }
    /// <summary>
    /// PagingType takes slots 7–8 and minGapDuration slots 9–10.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.TypeLibType((short)4160)]
    [System.Runtime.InteropServices.Guid("54BD50C7-E15F-49CD-845A-3087AC56EAFF")]
    public interface ITonePagingParams {
        /// <summary>
        /// Sent and returned as the integer value of a PAGING_TYPE member. A value the enum does
        /// not name comes back without an exception.
        /// </summary>
        [System.Runtime.InteropServices.ComAliasName("TONEDECODERLib.PAGING_TYPE")]
        [System.Runtime.InteropServices.DispId(1)]
        PAGING_TYPE PagingType {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1)]
            [return: System.Runtime.InteropServices.ComAliasName("TONEDECODERLib.PAGING_TYPE")]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1)]
            [param: System.Runtime.InteropServices.In]
            [param: System.Runtime.InteropServices.ComAliasName("TONEDECODERLib.PAGING_TYPE")]
            set;
        }
        [System.Runtime.InteropServices.DispId(2)]
        int minGapDuration {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(2)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(2)]
            [param: System.Runtime.InteropServices.In]
            set;
        }

    }
    /// <summary>
    /// Members have implicit values from 0 upward, so PT_EIA is 0, PT_ZVEI3 is 4 and PT_EEA is 6.
    /// Inserting or reordering members changes the numbers sent to the component, while appending
    /// at the end keeps them.
    /// </summary>
    public enum PAGING_TYPE {
        PT_EIA,
        PT_CCIR,
        PT_ZVEI1,
        PT_ZVEI2,
        PT_ZVEI3,
        PT_PZVEI,
        PT_EEA,
    }
    /// <summary>
    /// The coclass interface: the type a host names the control by. CoClass points new at
    /// PhoneToneDecoderClass; the members are those of IPhoneToneDecoder and the event interface.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.Guid("818DD928-DC2E-4BE6-8D15-52AC2A1A630E")]
    [System.Runtime.InteropServices.CoClass(typeof(PhoneToneDecoderClass))]
    public interface PhoneToneDecoder : IPhoneToneDecoder, _IPhoneToneDecoderEvents_Event {
    }
    /// <summary>
    /// The .NET event view of _IPhoneToneDecoderEvents. Its add_ and remove_ accessors stand in
    /// _IPhoneToneDecoderEvents_EventProvider, which the runtime binds through ComEventInterface;
    /// C# cannot bind such methods to declared events, so the interface itself declares none.
    /// </summary>
    [System.Runtime.InteropServices.ComEventInterface(typeof(_IPhoneToneDecoderEvents), typeof(_IPhoneToneDecoderEvents_EventProvider))]
    [System.Runtime.InteropServices.TypeLibType((short)16)]
    [System.Runtime.InteropServices.ComVisible(false)]
    public interface _IPhoneToneDecoderEvents_Event {
    }
    /// <summary>
    /// A ComImport class, so new PhoneToneDecoderClass() asks COM to create the object registered
    /// under this class GUID, and fails with a COMException if no such class is registered.
    /// TypeLibType 2 is FCanCreate and ClassInterface 0 is ClassInterfaceType.None. The
    /// ComSourceInterfaces string is a null-separated list of event interface names ending in a
    /// double null; here it names only _IPhoneToneDecoderEvents.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.ComSourceInterfaces("TONEDECODERLib._IPhoneToneDecoderEvents\0\0")]
    [System.Runtime.InteropServices.TypeLibType((short)2)]
    [System.Runtime.InteropServices.ClassInterface((short)0)]
    [System.Runtime.InteropServices.Guid("131FE04C-1D39-4205-AB75-5F9834E754A6")]
    public class PhoneToneDecoderClass : IPhoneToneDecoder, PhoneToneDecoder, _IPhoneToneDecoderEvents_Event {
        /// <summary>
        /// Every member is virtual extern with InternalCall. The runtime forwards each call to the
        /// matching member of IPhoneToneDecoder on the COM object, so declaration order inside this
        /// class does not set any slot. Its DispIds and signatures must still match the interface.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(-552)]
        public virtual extern void AboutBox();
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1)]
        public virtual extern double GetfrequencyDB(double Frequency);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(2)]
        public virtual extern int GetFreqsArrayDB([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] out object FreqArray);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(11)]
        public virtual extern int WaveStreamInput([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Buffer);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(17)]
        public virtual extern void MonitorTones_Add(int AppSpecific, int MinPeriodOn, int MinPeriodOff, [System.Runtime.InteropServices.In] int Frequency1 = 0, [System.Runtime.InteropServices.In] int Frequency2 = 0, [System.Runtime.InteropServices.In] int Frequency3 = 0, [System.Runtime.InteropServices.In] int Frequency4 = 0, [System.Runtime.InteropServices.In] float MinAmpdB = 0f, [System.Runtime.InteropServices.In] float MaxAmpdB = 0f);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(18)]
        public virtual extern void MonitorTones_Clear();
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(22)]
        public virtual extern int WaveStreamInputEx(int BuffAddr, int cbSize);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(31)]
        public virtual extern void WaveStreamStart();
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(41)]
        public virtual extern void GetCenterFreqs(out double Frequency, out double secondFreq);
        /// <summary>
        /// The same DispId and VARIANT_BOOL marshalling as on the interface. The class adds no
        /// state, and each read goes to the component.
        /// </summary>
        [System.Runtime.InteropServices.DispId(3)]
        public virtual extern bool MonitorDTMF {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(3)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(3)]
            [param: System.Runtime.InteropServices.In]
            set;
        }
        [System.Runtime.InteropServices.DispId(4)]
        public virtual extern bool MonitorMF {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(4)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(4)]
            [param: System.Runtime.InteropServices.In]
            set;
        }
        [System.Runtime.InteropServices.DispId(5)]
        public virtual extern bool MonitorCallerID {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(5)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(5)]
            [param: System.Runtime.InteropServices.In]
            set;
        }
        [System.Runtime.InteropServices.DispId(6)]
        public virtual extern bool MonitorTTY {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(6)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(6)]
            [param: System.Runtime.InteropServices.In]
            set;
        }
        [System.Runtime.InteropServices.DispId(7)]
        public virtual extern bool MonitorCustomTone {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(7)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(7)]
            [param: System.Runtime.InteropServices.In]
            set;
        }
        [System.Runtime.InteropServices.DispId(8)]
        public virtual extern bool MonitorSAME {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(8)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(8)]
            [param: System.Runtime.InteropServices.In]
            set;
        }
        /// <summary>
        /// Read-only here too. Every read makes a fresh call to the component for the tuning
        /// object.
        /// </summary>
        [System.Runtime.InteropServices.DispId(9)]
        public virtual extern IDTMFParams DTMFParams {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(9)]
            get;
        }
        [System.Runtime.InteropServices.DispId(10)]
        public virtual extern object Source {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(10)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(10)]
            [param: System.Runtime.InteropServices.In]
            set;
        }
        [System.Runtime.InteropServices.DispId(12)]
        public virtual extern string ReceivedDTMFs {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(12)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(12)]
            [param: System.Runtime.InteropServices.In]
            set;
        }
        /// <summary>
        /// Declared last to mirror the interface, although only the interface's order decides the
        /// slot.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(39)]
        public virtual extern void WaveStreamEnd();
    }
    /// <summary>
    /// Implicit values: Baudot_Mode 0, ASCII7_Mode 1, ASCII8_Mode 2. Keep this order, because the
    /// component receives only the number.
    /// </summary>
    public enum TTY_MODE {
        Baudot_Mode,
        ASCII7_Mode,
        ASCII8_Mode,
    }
    /// <summary>
    /// Implicit values from 0 through 6, so BR_1200_BPS is 6. Inserting a member before it would
    /// make the component receive a different rate number for the same name.
    /// </summary>
    public enum TTY_RATE {
        BR_45_45_Baud,
        BR_50_Baud,
        BR_56_92_Baud,
        BR_74_20_Baud,
        BR_100_Baud,
        BR_110_Baud,
        BR_1200_BPS,
    }
    /// <summary>
    /// Explicit values, so reordering the members here does not change what the component sends or
    /// expects.
    /// </summary>
    public enum VMWI_STATUS {
        VMWI_OFF = 0,
        VMWI_ON = 1,
        VMWI_UNKNOWN = 2,
    }
    /// <summary>
    /// The numbering starts at 4, and each PCM sample rate takes four consecutive values: 8-bit
    /// mono, 8-bit stereo, 16-bit mono, 16-bit stereo. For example, 16kHz runs 16 to 19, so
    /// WFI_PCM_16kHz16BitStereo is 19, and the PCM block ends with 48kHz at 39.
    /// </summary>
    public enum WAVE_FORMAT_INDEX {
        WFI_PCM_8kHz8BitMono = 4,
        WFI_PCM_8kHz8BitStereo = 5,
        WFI_PCM_8kHz16BitMono = 6,
        WFI_PCM_8kHz16BitStereo = 7,
        WFI_PCM_11kHz8BitMono = 8,
        WFI_PCM_11kHz8BitStereo = 9,
        WFI_PCM_11kHz16BitMono = 10,
        WFI_PCM_11kHz16BitStereo = 11,
        WFI_PCM_12kHz8BitMono = 12,
        WFI_PCM_12kHz8BitStereo = 13,
        WFI_PCM_12kHz16BitMono = 14,
        WFI_PCM_12kHz16BitStereo = 15,
        WFI_PCM_16kHz8BitMono = 16,
        WFI_PCM_16kHz8BitStereo = 17,
        WFI_PCM_16kHz16BitMono = 18,
        WFI_PCM_16kHz16BitStereo = 19,
        WFI_PCM_22kHz8BitMono = 20,
        WFI_PCM_22kHz8BitStereo = 21,
        WFI_PCM_22kHz16BitMono = 22,
        WFI_PCM_22kHz16BitStereo = 23,
        WFI_PCM_24kHz8BitMono = 24,
        WFI_PCM_24kHz8BitStereo = 25,
        WFI_PCM_24kHz16BitMono = 26,
        WFI_PCM_24kHz16BitStereo = 27,
        WFI_PCM_32kHz8BitMono = 28,
        WFI_PCM_32kHz8BitStereo = 29,
        WFI_PCM_32kHz16BitMono = 30,
        WFI_PCM_32kHz16BitStereo = 31,
        WFI_PCM_44kHz8BitMono = 32,
        WFI_PCM_44kHz8BitStereo = 33,
        WFI_PCM_44kHz16BitMono = 34,
        WFI_PCM_44kHz16BitStereo = 35,
        WFI_PCM_48kHz8BitMono = 36,
        WFI_PCM_48kHz8BitStereo = 37,
        WFI_PCM_48kHz16BitMono = 38,
        WFI_PCM_48kHz16BitStereo = 39,
        /// <summary>
        /// Past the PCM block, the coded formats continue without gaps. The A-law and u-law entries
        /// are mono/stereo pairs at 41–48 and 49–56, ADPCM pairs at 57–64, and GSM610 has mono
        /// entries only, at 65–68.
        /// </summary>
        WFI_TrueSpeech_8kHz1BitMono = 40,
        WFI_CCITT_ALaw_8kHzMono = 41,
        WFI_CCITT_ALaw_8kHzStereo = 42,
        WFI_CCITT_ALaw_11kHzMono = 43,
        WFI_CCITT_ALaw_11kHzStereo = 44,
        WFI_CCITT_ALaw_22kHzMono = 45,
        WFI_CCITT_ALaw_22kHzStereo = 46,
        WFI_CCITT_ALaw_44kHzMono = 47,
        WFI_CCITT_ALaw_44kHzStereo = 48,
        WFI_CCITT_uLaw_8kHzMono = 49,
        WFI_CCITT_uLaw_8kHzStereo = 50,
        WFI_CCITT_uLaw_11kHzMono = 51,
        WFI_CCITT_uLaw_11kHzStereo = 52,
        WFI_CCITT_uLaw_22kHzMono = 53,
        WFI_CCITT_uLaw_22kHzStereo = 54,
        WFI_CCITT_uLaw_44kHzMono = 55,
        WFI_CCITT_uLaw_44kHzStereo = 56,
        WFI_ADPCM_8kHzMono = 57,
        WFI_ADPCM_8kHzStereo = 58,
        WFI_ADPCM_11kHzMono = 59,
        WFI_ADPCM_11kHzStereo = 60,
        WFI_ADPCM_22kHzMono = 61,
        WFI_ADPCM_22kHzStereo = 62,
        WFI_ADPCM_44kHzMono = 63,
        WFI_ADPCM_44kHzStereo = 64,
        WFI_GSM610_8kHzMono = 65,
        WFI_GSM610_11kHzMono = 66,
        WFI_GSM610_22kHzMono = 67,
        WFI_GSM610_44kHzMono = 68,
    }
    /// <summary>
    /// InterfaceType 2 makes this an IDispatch-only interface, and TypeLibType 4096 is
    /// FDispatchable. The component raises events by calling Invoke with these DispIds on a sink
    /// that implements this interface. Member order here has no effect, but each DispId and
    /// parameter type must match what the component sends.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.InterfaceType((short)2)]
    [System.Runtime.InteropServices.Guid("D2ED31A6-E080-43F3-80DF-DE27E8D8C715")]
    [System.Runtime.InteropServices.TypeLibType((short)4096)]
    public interface _IPhoneToneDecoderEvents {
        /// <summary>
        /// Key and Position arrive as plain 32-bit integers. This side does not map Key to a
        /// character.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1)]
        void OnDTMF(int Key, int Position);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(2)]
        void OnSilenceStart(int StartPos);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(3)]
        void OnSilenceEnd(int EndPos, int duration);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(4)]
        void OnFrequencyDetected(double Frequency, double secondFreq, int duration, int StartPos);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(5)]
        void OnSpectrumData();
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(6)]
        void OnTTY(int RecvChar, int Position);
        /// <summary>
        /// The four text arguments are BSTRs converted to .NET strings, and a null BSTR arrives as
        /// null. Inside an implementation, the parameter named DateTime hides the System.DateTime
        /// type, so that type has to be written with its namespace there.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(7)]
        void OnCallerID([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string CallerNumber, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string CalledNumber, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string DateTime, int Position);
        /// <summary>
        /// sMsg is a BSTR turned into a string, and RefCode is a 32-bit integer passed through
        /// unchanged.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(8)]
        void OnDebug([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sMsg, int RefCode);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(9)]
        void OnToneDetected(int AppSpecific, int Position);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(10)]
        void OnMF(int Key, int Position);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(11)]
        void OnPaging(int Key, int Position);
        /// <summary>
        /// RecvData arrives as one BSTR string, with Position as a 32-bit integer.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(12)]
        void OnSAME([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string RecvData, int Position);
        /// <summary>
        /// Status crosses as a 32-bit integer cast to VMWI_STATUS. A value other than 0, 1 or 2
        /// arrives unchecked, so handlers that switch on it need a default branch or an
        /// Enum.IsDefined test.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(13)]
        void OnVMWI([System.Runtime.InteropServices.ComAliasName("TONEDECODERLib.VMWI_STATUS")] VMWI_STATUS Status, int ParamsData, int Position);
    }
    /// <summary>
    /// The parameters match _IPhoneToneDecoderEvents.OnCallerID in the same order, so a sink can
    /// hand its arguments to this delegate unchanged. ComVisible(false) keeps the delegate out of
    /// any COM type export of this assembly.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _IPhoneToneDecoderEvents_OnCallerIDEventHandler([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string CallerNumber, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string CalledNumber, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string DateTime, int Position);
    /// <summary>
    /// Matches OnDTMF's two integers, Key then Position; swapping them in a handler would compile
    /// without complaint.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _IPhoneToneDecoderEvents_OnDTMFEventHandler(int Key, int Position);
    /// <summary>
    /// Matches OnDebug: the message string first, then the integer code.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _IPhoneToneDecoderEvents_OnDebugEventHandler([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sMsg, int RefCode);
    /// <summary>
    /// Matches OnFrequencyDetected: two doubles, then duration and StartPos as integers, in that
    /// order.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _IPhoneToneDecoderEvents_OnFrequencyDetectedEventHandler(double Frequency, double secondFreq, int duration, int StartPos);
    /// <summary>
    /// Matches OnMF's Key and Position. It has the same shape as the DTMF delegate but is a
    /// distinct type, so the two handlers cannot be assigned to each other without a conversion.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _IPhoneToneDecoderEvents_OnMFEventHandler(int Key, int Position);
}
