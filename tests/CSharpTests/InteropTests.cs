/*
 * Calls each event multicaster's method directly, as the control would when it fires an event.
 * Each test then checks what reaches the wrapper's .NET handlers: the sender, then the arguments
 * in their order. No form or handle is involved.
 */
using System.Collections.Generic;
using Xunit;

namespace CSharpTests
{
	/// <summary>
	/// An event the control fires reaches the wrapper's .NET event through its multicaster,
	/// with the wrapper as sender and the arguments in order.
	/// </summary>
	public class InteropTests
	{
		[Fact]
		public void ToneDecoderDTMFReachesTheWrapperWithKeyThenPosition()
		{
			var wrapper = new AxTONEDECODERLib.AxPhoneToneDecoder();
			var seen = new List<object>();
			// The sender and the fields are added to one list in a fixed order, so the single
			// assertion checks both identity and order.
			wrapper.OnDTMF += (sender, e) => { seen.Add(sender); seen.Add(e.key); seen.Add(e.position); };
			new AxTONEDECODERLib.AxPhoneToneDecoderEventMulticaster(wrapper).OnDTMF(35, 4096);
			Assert.Equal(new object[] { wrapper, 35, 4096 }, seen);
		}

		[Fact]
		public void WaveControlPositionChangeReachesTheWrapperWithNewThenOld()
		{
			var wrapper = new AxWAVEEXCONTROLLib.AxWaveExCtrl();
			var seen = new List<object>();
			wrapper.OnPositionChange += (sender, e) => { seen.Add(sender); seen.Add(e.newPosition); seen.Add(e.oldPosition); };
			// The new position is passed first and arrives first, ahead of the old one.
			new AxWAVEEXCONTROLLib.AxWaveExCtrlEventMulticaster(wrapper).OnPositionChange(200, 100);
			Assert.Equal(new object[] { wrapper, 200, 100 }, seen);
		}

		[Fact]
		public void SpectrumViewButtonAndPeakReachTheWrapperInOrder()
		{
			var wrapper = new AxSPECTRUMVIEWLib.AxSpectrumView();
			var seen = new List<object>();
			wrapper.OnLButtonDown += (sender, e) => { seen.Add(sender); seen.Add(e.xPos); seen.Add(e.yPos); seen.Add(e.wParam); };
			// Handlers of two events write to one list, so the order between the events is also
			// checked.
			wrapper.OnPeak += (sender, e) => seen.Add(e.value);
			var multicaster = new AxSPECTRUMVIEWLib.AxSpectrumViewEventMulticaster(wrapper);
			multicaster.OnLButtonDown(3, 7, 1);
			multicaster.OnPeak(-12.5f);
			Assert.Equal(new object[] { wrapper, 3, 7, 1, -12.5f }, seen);
		}
	}
}
