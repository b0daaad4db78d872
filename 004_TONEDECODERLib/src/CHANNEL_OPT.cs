/*
 * Selects the left or right channel; implicit values are 0 and 1.
 */
namespace TONEDECODERLib
{
	public enum CHANNEL_OPT
	{
		LEFT_CHANNEL,
		RIGHT_CHANNEL
	}
}
