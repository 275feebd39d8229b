namespace Pelviria.MessageBus
{
	/// <summary>
	/// These methods must be implemented by classes that need to subscribe to any of the
	/// available message types.
	/// </summary>
	public interface IMessageBusSubscriber
	{
		/// <summary>
		/// Throwing here ends every subscription of this subscriber.
		/// </summary>
		void Update(string message, object parm);
	}
}
