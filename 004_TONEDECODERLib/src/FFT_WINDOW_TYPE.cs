/*
 * Names FFT window shapes plus NO_WINDOW, as implicit ordinals 0 through 5.
 */
namespace TONEDECODERLib
{
	public enum FFT_WINDOW_TYPE
	{
		WINDOW_RECTANGLE,
		WINDOW_HAMMING,
		WINDOW_BLACKMAN,
		WINDOW_TRIANGLE,
		WINDOW_HANNING,
		NO_WINDOW
	}
}
