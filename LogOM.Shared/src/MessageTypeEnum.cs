namespace LogOM.Shared
{
	/// <summary>
	/// Values are numbered from 0 in order, so reordering changes meaning between components.
	/// The XmlSerializer writes the names, so the server (TCPServer) and the Communicator
	/// (TCPEventManager) must use these same names.
	/// </summary>
	public enum MessageTypeEnum
	{
		Undefined,
		Rotator,
		Email,
		Push,
		Application,
		Rig,
		QsoMessage,
		Close,
		Server
	}
}
