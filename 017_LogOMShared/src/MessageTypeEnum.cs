namespace LogOM.Shared
{
	/// <summary>
	/// Values are numbered from 0 in order, so reordering changes meaning between components.
	/// </summary>
	public enum MessageTypeEnum
	{
		Undefined,
		RotatorMessage,
		EmailMessage,
		PushMessage,
		CommunicatorControl,
		RigStatusMessage,
		QsoMessage,
		ShutDown
	}
}
