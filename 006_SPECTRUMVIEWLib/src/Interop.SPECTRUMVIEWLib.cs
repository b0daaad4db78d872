#pragma warning disable CS1591

namespace SPECTRUMVIEWLib
{

    /// <summary>
    ///    公開される COM コクラスの作成のサポート。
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
}
#pragma warning restore CS1591
