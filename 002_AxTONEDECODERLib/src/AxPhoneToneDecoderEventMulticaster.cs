/*
 * Receives COM callbacks from the tone decoder and re-raises each one as a .NET event on the
 * wrapper control. Each callback packs its raw arguments into a matching event-args object and
 * hands it to the parent's Raise method, naming the parent as sender. The parent reference set in
 * the constructor is the only state and is shared by every callback. Because the class hides its
 * own class interface, COM sees only the event interface it implements.
 */
namespace AxTONEDECODERLib
{
  using System;
  using System.Runtime.InteropServices;
  using System.Windows.Forms;
  
  
  /// <summary>
  ///Wrapper class for events produced by the contained PhoneToneDecoder control
  ///</summary>
  [ClassInterface(ClassInterfaceType.None)]
  public class AxPhoneToneDecoderEventMulticaster : TONEDECODERLib._IPhoneToneDecoderEvents
  {
    
    /// <summary>
    /// Wrapper control whose Raise methods fire the public events; each callback uses it as both
    /// target and sender.
    /// </summary>
    private AxPhoneToneDecoder parent;
    /// <summary>
    ///Constructor to create event wrapper and connect to container control
    ///</summary>
    public AxPhoneToneDecoderEventMulticaster(AxPhoneToneDecoder parent)
    {
      // Stored without a null check, so a null parent makes every later callback throw
      // NullReferenceException.
      this.parent = parent;
    }
    
    /// <summary>
    /// Virtual, like every callback here, so a subclass can override it to filter or log before the
    /// event is forwarded.
    /// </summary>
    public virtual void OnDTMF(int key, int position)
    {
      // Arguments keep the COM order, with the key first and the position second.
      _IPhoneToneDecoderEvents_OnDTMFEvent e = 
        new _IPhoneToneDecoderEvents_OnDTMFEvent(key, position);
      // Re-wrap .NET event
      parent.RaiseOnOnDTMF(parent, e);
    }
    
    public virtual void OnSilenceStart(int startPos)
    {
      _IPhoneToneDecoderEvents_OnSilenceStartEvent e = 
        new _IPhoneToneDecoderEvents_OnSilenceStartEvent(startPos);
      // Re-wrap .NET event
      parent.RaiseOnOnSilenceStart(parent, e);
    }
    
    public virtual void OnSilenceEnd(int endPos, int duration)
    {
      _IPhoneToneDecoderEvents_OnSilenceEndEvent e = 
        new _IPhoneToneDecoderEvents_OnSilenceEndEvent(endPos, duration);
      // Re-wrap .NET event
      parent.RaiseOnOnSilenceEnd(parent, e);
    }
    
    public virtual void OnFrequencyDetected(double frequency, double secondFreq, int duration, int startPos)
    {
      _IPhoneToneDecoderEvents_OnFrequencyDetectedEvent e = 
        new _IPhoneToneDecoderEvents_OnFrequencyDetectedEvent(frequency, secondFreq, duration, startPos);
      // Re-wrap .NET event
      parent.RaiseOnOnFrequencyDetected(parent, e);
    }
    
    public virtual void OnSpectrumData()
    {
      // The spectrum callback passes no data, so a plain EventArgs stands in for a typed args
      // object.
      System.EventArgs e = new System.EventArgs();
      // Re-wrap .NET event
      parent.RaiseOnOnSpectrumData(parent, e);
    }
    
    public virtual void OnTTY(int recvChar, int position)
    {
      _IPhoneToneDecoderEvents_OnTTYEvent e = 
        new _IPhoneToneDecoderEvents_OnTTYEvent(recvChar, position);
      // Re-wrap .NET event
      parent.RaiseOnOnTTY(parent, e);
    }
    
    public virtual void OnCallerID(string name, string callerNumber, string calledNumber, string dateTime, 
                                   int position)
    {
      // All four strings, dateTime included, are passed on exactly as received and are not parsed
      // or checked.
      _IPhoneToneDecoderEvents_OnCallerIDEvent e = 
        new _IPhoneToneDecoderEvents_OnCallerIDEvent(name, callerNumber, calledNumber, dateTime, 
                                                     position);
      // Re-wrap .NET event
      parent.RaiseOnOnCallerID(parent, e);
    }
    
    public virtual void OnDebug(string sMsg, int refCode)
    {
      _IPhoneToneDecoderEvents_OnDebugEvent e = 
        new _IPhoneToneDecoderEvents_OnDebugEvent(sMsg, refCode);
      // Re-wrap .NET event
      parent.RaiseOnOnDebug(parent, e);
    }
    
    public virtual void OnToneDetected(int appSpecific, int position)
    {
      // The appSpecific value is passed on unchanged and is not interpreted here.
      _IPhoneToneDecoderEvents_OnToneDetectedEvent e = 
        new _IPhoneToneDecoderEvents_OnToneDetectedEvent(appSpecific, position);
      // Re-wrap .NET event
      parent.RaiseOnOnToneDetected(parent, e);
    }
    
    public virtual void OnMF(int key, int position)
    {
      _IPhoneToneDecoderEvents_OnMFEvent e = 
        new _IPhoneToneDecoderEvents_OnMFEvent(key, position);
      // Re-wrap .NET event
      parent.RaiseOnOnMF(parent, e);
    }
    
    public virtual void OnPaging(int key, int position)
    {
      _IPhoneToneDecoderEvents_OnPagingEvent e = 
        new _IPhoneToneDecoderEvents_OnPagingEvent(key, position);
      // Re-wrap .NET event
      parent.RaiseOnOnPaging(parent, e);
    }
    
    public virtual void OnSAME(string recvData, int position)
    {
      _IPhoneToneDecoderEvents_OnSAMEEvent e = 
        new _IPhoneToneDecoderEvents_OnSAMEEvent(recvData, position);
      // Re-wrap .NET event
      parent.RaiseOnOnSAME(parent, e);
    }
    
    public virtual void OnVMWI(TONEDECODERLib.VMWI_STATUS status, int paramsData, int position)
    {
      // The VMWI_STATUS value is passed on without being checked, so a value outside its named
      // members still reaches handlers.
      _IPhoneToneDecoderEvents_OnVMWIEvent e = 
        new _IPhoneToneDecoderEvents_OnVMWIEvent(status, paramsData, position);
      // Re-wrap .NET event
      parent.RaiseOnOnVMWI(parent, e);
    }
  }
}
