using System.Linq;

namespace Pelviria.MessageBus
{
	/// <summary>
	/// App-specific message broker used for decoupling one part of the application from another.
	/// </summary>
	public interface IMessageBus
	{
		/// <summary>
		/// Subscribing twice to the same message has no extra effect.
		/// </summary>
		void Subscribe(string message, IMessageBusSubscriber subscriber);
		void Unsubscribe(string message, IMessageBusSubscriber subscriber);
		void Unsubscribe(IMessageBusSubscriber subscriber);
		/// <summary>
		/// Subscribers that throw are dropped from all messages.
		/// </summary>
		void PostNotification(string message, object parm);
	}
}
