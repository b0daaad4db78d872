/*
 * Turns the wave control's COM event callbacks into .NET events on the host AxWaveExCtrl. The
 * multicaster implements the COM event interface, and each callback packs its parameters into an
 * argument object and hands it to the parent's matching Raise method, with the parent as sender.
 * The small argument classes carry those parameters, and the delegates give handlers their
 * signatures. The parent passed to the constructor is the only shared state, and it is read on
 * every callback.
 */
namespace AxWAVEEXCONTROLLib
{
  using System;
  using System.Runtime.InteropServices;
  using System.Windows.Forms;
  
  
  /// <summary>
  ///Wrapper class for events produced by the contained WaveExCtrl control
  ///</summary>
  [ClassInterface(ClassInterfaceType.None)]
  public class AxWaveExCtrlEventMulticaster : WAVEEXCONTROLLib._IWaveExCtrlEvents
  {
    
    /// <summary>
    /// Every event is raised with this parent as sender, so handlers see the host control.
    /// </summary>
    private AxWaveExCtrl parent;
    /// <summary>
    ///Constructor to create event wrapper and connect to container control
    ///</summary>
    public AxWaveExCtrlEventMulticaster(AxWaveExCtrl parent)
    {
      // The reference is stored once and used by every callback, so a null parent makes the first
      // callback throw NullReferenceException.
      this.parent = parent;
    }
    
    public virtual void OnPlayDone()
    {
      // Callbacks without parameters build a fresh empty EventArgs each time, so handlers get
      // nothing beyond the sender.
      System.EventArgs e = new System.EventArgs();
      // Re-wrap .NET event
      parent.RaiseOnOnPlayDone(parent, e);
    }
    
    public virtual void OnRecordDone()
    {
      System.EventArgs e = new System.EventArgs();
      // Re-wrap .NET event
      parent.RaiseOnOnRecordDone(parent, e);
    }
    
    public virtual void OnWaveInDataReady()
    {
      System.EventArgs e = new System.EventArgs();
      // Re-wrap .NET event
      parent.RaiseOnOnWaveInDataReady(parent, e);
    }
    
    public virtual void OnWaveOutRequestData()
    {
      System.EventArgs e = new System.EventArgs();
      // Re-wrap .NET event
      parent.RaiseOnOnWaveOutRequestData(parent, e);
    }
    
    public virtual void OnDebug(string message, int lRefCode)
    {
      // The COM parameters are copied into a new object on each call; handlers may change its
      // public fields, but nothing here reads them back afterwards.
      _IWaveExCtrlEvents_OnDebugEvent e = 
        new _IWaveExCtrlEvents_OnDebugEvent(message, lRefCode);
      // Re-wrap .NET event
      parent.RaiseOnOnDebug(parent, e);
    }
    
    public virtual void OnRecordTimeOut()
    {
      System.EventArgs e = new System.EventArgs();
      // Re-wrap .NET event
      parent.RaiseOnOnRecordTimeOut(parent, e);
    }
    
    public virtual void OnConvertProgress(int nProgress, int nProgressMax)
    {
      // Both values are passed on unchecked, so a handler that computes nProgress / nProgressMax
      // with integers gets a DivideByZeroException whenever nProgressMax arrives as zero.
      _IWaveExCtrlEvents_OnConvertProgressEvent e = 
        new _IWaveExCtrlEvents_OnConvertProgressEvent(nProgress, nProgressMax);
      // Re-wrap .NET event
      parent.RaiseOnOnConvertProgress(parent, e);
    }
    
    public virtual void OnPositionChange(int newPosition, int oldPosition)
    {
      // The new position comes first; for a move from 200 to 500, newPosition is 500 and
      // oldPosition is 200, so newPosition minus oldPosition gives 300.
      _IWaveExCtrlEvents_OnPositionChangeEvent e = 
        new _IWaveExCtrlEvents_OnPositionChangeEvent(newPosition, oldPosition);
      // Re-wrap .NET event
      parent.RaiseOnOnPositionChange(parent, e);
    }
    
    public virtual void OnConvertStream(int numberDataAvailable)
    {
      _IWaveExCtrlEvents_OnConvertStreamEvent e = 
        new _IWaveExCtrlEvents_OnConvertStreamEvent(numberDataAvailable);
      // Re-wrap .NET event
      parent.RaiseOnOnConvertStream(parent, e);
    }
  }

  /// <summary>
  /// Each argument class holds one callback's parameters in public fields named after the COM
  /// parameters and fills them only in its constructor.
  /// </summary>
  public class _IWaveExCtrlEvents_OnDebugEvent
  {
    public string message;
    public int lRefCode;
    
    public _IWaveExCtrlEvents_OnDebugEvent(string message, int lRefCode)
    {
      this.message = message;
      this.lRefCode = lRefCode;
    }
  }
  
  public class _IWaveExCtrlEvents_OnConvertProgressEvent
  {
    public int nProgress;
    public int nProgressMax;
    
    public _IWaveExCtrlEvents_OnConvertProgressEvent(int nProgress, int nProgressMax)
    {
      this.nProgress = nProgress;
      this.nProgressMax = nProgressMax;
    }
  }
  
  public class _IWaveExCtrlEvents_OnPositionChangeEvent
  {
    public int newPosition;
    public int oldPosition;
    
    public _IWaveExCtrlEvents_OnPositionChangeEvent(int newPosition, int oldPosition)
    {
      this.newPosition = newPosition;
      this.oldPosition = oldPosition;
    }
  }
  
  public class _IWaveExCtrlEvents_OnConvertStreamEvent
  {
    public int numberDataAvailable;
    
    public _IWaveExCtrlEvents_OnConvertStreamEvent(int numberDataAvailable)
    {
      this.numberDataAvailable = numberDataAvailable;
    }
  }
  
  /// <summary>
  /// These delegates pair the sender, which the multicaster always sets to the parent control, with
  /// the argument class of the callback that has parameters.
  /// </summary>
  public delegate void _IWaveExCtrlEvents_OnDebugEventHandler(object sender, _IWaveExCtrlEvents_OnDebugEvent e);
  public delegate void _IWaveExCtrlEvents_OnConvertProgressEventHandler(object sender, _IWaveExCtrlEvents_OnConvertProgressEvent e);
  public delegate void _IWaveExCtrlEvents_OnPositionChangeEventHandler(object sender, _IWaveExCtrlEvents_OnPositionChangeEvent e);
  public delegate void _IWaveExCtrlEvents_OnConvertStreamEventHandler(object sender, _IWaveExCtrlEvents_OnConvertStreamEvent e);
}
