namespace AxSPECTRUMVIEWLib {
    
    
    /// <include file='doc\AxSpectrumView.uex' path='docs/doc[@for="AxSpectrumViewEventMulticaster"]/*' />
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class AxSpectrumViewEventMulticaster : SPECTRUMVIEWLib._ISpectrumViewEvents {
        
        /// <summary>
        /// Every callback is forwarded here; this object holds no handlers of its own.
        /// </summary>
        private AxSPECTRUMVIEWLib.AxSpectrumView parent;
        
        /// <summary>
        /// parent is stored without a check; a null here only shows up as a NullReferenceException
        /// when the control first fires an event.
        /// </summary>
        public AxSpectrumViewEventMulticaster(AxSPECTRUMVIEWLib.AxSpectrumView parent)  {
            this.parent = parent;
        }

        /// <include file='doc\AxSpectrumView.uex' path='docs/doc[@for="AxSpectrumViewEventMulticaster.OnLButtonDown"]/*' />
        public virtual void OnLButtonDown(int xPos, int yPos, int wParam) {
                // xPos, yPos and wParam go into the argument object unchanged; no coordinate
                // conversion happens here.
                _ISpectrumViewEvents_OnLButtonDownEvent e = new _ISpectrumViewEvents_OnLButtonDownEvent(xPos, yPos, wParam);
                // Passes the wrapper as sender, so form handlers see the control they subscribed
                // to rather than this relay object. Every other callback below does the same.
                parent.RaiseOnOnLButtonDown(parent, e);
        }
        
        /// <include file='doc\AxSpectrumView.uex' path='docs/doc[@for="AxSpectrumViewEventMulticaster.OnLButtonUp"]/*' />
        public virtual void OnLButtonUp(int xPos, int yPos, int wParam) {
                _ISpectrumViewEvents_OnLButtonUpEvent e = new _ISpectrumViewEvents_OnLButtonUpEvent(xPos, yPos, wParam);
                parent.RaiseOnOnLButtonUp(parent, e);
        }
        
        /// <include file='doc\AxSpectrumView.uex' path='docs/doc[@for="AxSpectrumViewEventMulticaster.OnMouseMove"]/*' />
        public virtual void OnMouseMove(int xPos, int yPos, int wParam) {
                _ISpectrumViewEvents_OnMouseMoveEvent e = new _ISpectrumViewEvents_OnMouseMoveEvent(xPos, yPos, wParam);
                parent.RaiseOnOnMouseMove(parent, e);
        }
        
        /// <include file='doc\AxSpectrumView.uex' path='docs/doc[@for="AxSpectrumViewEventMulticaster.OnRButtonDown"]/*' />
        public virtual void OnRButtonDown(int xPos, int yPos, int wParam) {
                _ISpectrumViewEvents_OnRButtonDownEvent e = new _ISpectrumViewEvents_OnRButtonDownEvent(xPos, yPos, wParam);
                parent.RaiseOnOnRButtonDown(parent, e);
        }
        
        /// <include file='doc\AxSpectrumView.uex' path='docs/doc[@for="AxSpectrumViewEventMulticaster.OnRButtonUp"]/*' />
        public virtual void OnRButtonUp(int xPos, int yPos, int wParam) {
                _ISpectrumViewEvents_OnRButtonUpEvent e = new _ISpectrumViewEvents_OnRButtonUpEvent(xPos, yPos, wParam);
                parent.RaiseOnOnRButtonUp(parent, e);
        }
        
        /// <include file='doc\AxSpectrumView.uex' path='docs/doc[@for="AxSpectrumViewEventMulticaster.OnPeak"]/*' />
        public virtual void OnPeak(float value) {
                // The peak value passes through as received, with no range check.
                _ISpectrumViewEvents_OnPeakEvent e = new _ISpectrumViewEvents_OnPeakEvent(value);
                parent.RaiseOnOnPeak(parent, e);
        }
    }
}
