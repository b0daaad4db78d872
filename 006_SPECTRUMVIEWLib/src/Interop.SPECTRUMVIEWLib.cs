#pragma warning disable CS1591

namespace SPECTRUMVIEWLib
{

    /// <summary>
    ///    Supports creating the exposed COM coclass.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComSourceInterfaces(typeof(SPECTRUMVIEWLib._ISpectrumViewEvents))]
    [System.Runtime.InteropServices.Guid("131FE04C-1D39-4205-AB75-5F9834E754A8")]
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    public class SpectrumViewClass : ISpectrumView, SpectrumView, _ISpectrumViewEvents_Event {


        /// <summary>
        /// Members have no managed body; the runtime forwards each call to the COM object. Each
        /// DispId must equal the one on the matching ISpectrumView member. No member preserves
        /// signatures, so a failing HRESULT from the control is raised as a COMException.
        /// </summary>
        [System.Runtime.InteropServices.DispId(4)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern int Draw([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object FreqArray);


        /// <summary>
        /// WaveBuffer is marshaled as a VARIANT, so a managed array arrives at the control as a
        /// SAFEARRAY.
        /// </summary>
        [System.Runtime.InteropServices.DispId(7)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern int DrawEx([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object WaveBuffer);


        [System.Runtime.InteropServices.DispId(9)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void Clear();


        [System.Runtime.InteropServices.DispId(10)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetIndicatorVolume(float VolumedB);


        /// <summary>
        /// Must stay -552, the id the control publishes for this member.
        /// </summary>
        [System.Runtime.InteropServices.DispId(-552)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void AboutBox();
    }

    /// <summary>
    /// The coclass interface the wrapper names the control by. CoClass points new at
    /// SpectrumViewClass; the members come from ISpectrumView and the event interface.
    /// </summary>
    [System.Runtime.InteropServices.Guid("C185C6C1-123C-4C75-B506-E64FE8DAFDD9")]
    [System.Runtime.InteropServices.CoClass(typeof(SpectrumViewClass))]
    [System.Runtime.InteropServices.ComImport()]
    public interface SpectrumView : ISpectrumView, _ISpectrumViewEvents_Event {
    }

    /// <summary>
    /// The .NET event view of _ISpectrumViewEvents. Its add_ and remove_ accessors stand in
    /// _ISpectrumViewEvents_EventProvider, which the runtime binds through ComEventInterface; C#
    /// cannot bind such methods to declared events, so the interface itself declares none.
    /// </summary>
    [System.Runtime.InteropServices.ComEventInterface(typeof(_ISpectrumViewEvents), typeof(_ISpectrumViewEvents_EventProvider))]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    [System.Runtime.InteropServices.ComVisible(false)]
    public interface _ISpectrumViewEvents_Event {
    }
}
#pragma warning restore CS1591
