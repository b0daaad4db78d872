/*
 * Supplies the argument classes and delegate types behind AxSpectrumView's six public events. Its
 * RaiseOn methods pass these objects to subscribers unchanged. Five classes carry the same three
 * ints, and the peak class carries a single float.
 */
namespace AxSPECTRUMVIEWLib
{
	#region _ISpectrumViewEvents_OnLButtonDownEvent

	/// <summary>
	/// Each event class is a plain holder: its constructor copies the arguments unchanged.
	/// </summary>
	public class _ISpectrumViewEvents_OnLButtonDownEvent
	{
		/// <summary>
		/// The fields are public and writable. A multicast delegate hands the same instance to
		/// every handler in turn, so a change one handler makes to xPos is seen by every handler
		/// after it.
		/// </summary>
		public int xPos;
		public int yPos;
		public int wParam;

		public _ISpectrumViewEvents_OnLButtonDownEvent(int xPos, int yPos, int wParam)
		{
			this.xPos = xPos;
			this.yPos = yPos;
			this.wParam = wParam;
		}
	}
	#endregion

	#region _ISpectrumViewEvents_OnLButtonUpEvent

	public class _ISpectrumViewEvents_OnLButtonUpEvent
	{
		public int xPos;
		public int yPos;
		public int wParam;

		public _ISpectrumViewEvents_OnLButtonUpEvent(int xPos, int yPos, int wParam)
		{
			this.xPos = xPos;
			this.yPos = yPos;
			this.wParam = wParam;
		}
	}
	#endregion

	#region _ISpectrumViewEvents_OnMouseMoveEvent

	public class _ISpectrumViewEvents_OnMouseMoveEvent
	{
		public int xPos;
		public int yPos;
		public int wParam;

		public _ISpectrumViewEvents_OnMouseMoveEvent(int xPos, int yPos, int wParam)
		{
			this.xPos = xPos;
			this.yPos = yPos;
			this.wParam = wParam;
		}
	}
	#endregion

	#region _ISpectrumViewEvents_OnRButtonDownEvent

	public class _ISpectrumViewEvents_OnRButtonDownEvent
	{
		public int xPos;
		public int yPos;
		public int wParam;

		public _ISpectrumViewEvents_OnRButtonDownEvent(int xPos, int yPos, int wParam)
		{
			this.xPos = xPos;
			this.yPos = yPos;
			this.wParam = wParam;
		}
	}
	#endregion

	#region _ISpectrumViewEvents_OnRButtonUpEvent

	public class _ISpectrumViewEvents_OnRButtonUpEvent
	{
		public int xPos;
		public int yPos;
		public int wParam;

		public _ISpectrumViewEvents_OnRButtonUpEvent(int xPos, int yPos, int wParam)
		{
			this.xPos = xPos;
			this.yPos = yPos;
			this.wParam = wParam;
		}
	}
	#endregion

	#region _ISpectrumViewEvents_OnPeakEvent

	public class _ISpectrumViewEvents_OnPeakEvent
	{
		/// <summary>
		/// The float goes to handlers exactly as the constructor received it; no range or unit is
		/// applied here.
		/// </summary>
		public float value;

		public _ISpectrumViewEvents_OnPeakEvent(float value)
		{
			this.value = value;
		}
	}
	#endregion

	/// <summary>
	/// Each delegate takes a sender plus one of the classes above rather than an EventArgs
	/// subclass, so these events fit no generic EventHandler&lt;T&gt; signature.
	/// </summary>
	public delegate void _ISpectrumViewEvents_OnLButtonDownEventHandler(object sender, _ISpectrumViewEvents_OnLButtonDownEvent e);
	public delegate void _ISpectrumViewEvents_OnLButtonUpEventHandler(object sender, _ISpectrumViewEvents_OnLButtonUpEvent e);
	public delegate void _ISpectrumViewEvents_OnMouseMoveEventHandler(object sender, _ISpectrumViewEvents_OnMouseMoveEvent e);
	public delegate void _ISpectrumViewEvents_OnRButtonDownEventHandler(object sender, _ISpectrumViewEvents_OnRButtonDownEvent e);
	public delegate void _ISpectrumViewEvents_OnRButtonUpEventHandler(object sender, _ISpectrumViewEvents_OnRButtonUpEvent e);
	public delegate void _ISpectrumViewEvents_OnPeakEventHandler(object sender, _ISpectrumViewEvents_OnPeakEvent e);
}
