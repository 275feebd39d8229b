using System;
using System.Collections.Generic;
using System.Linq;

namespace Pelviria.MessageBus
{
	/// <summary>
	/// Not thread-safe: the dictionary and lists are used without locking.
	/// </summary>
	public class MessageBus : IMessageBus
	{
		Dictionary<string, List<IMessageBusSubscriber>> Subscribers { get; set; }

		public MessageBus()
		{
			Subscribers = new Dictionary<string, List<IMessageBusSubscriber>>();
		}

		/// <summary>
		/// Subscribe for a particular message.
		/// </summary>
		/// <param name="message"></param>
		/// <param name="subscriber"></param>
		public void Subscribe(string message, IMessageBusSubscriber subscriber)
		{
			// A key can exist with a null list only if set elsewhere; Add would then throw for the
			// duplicate key.
			if (Subscribers.TryGetValue(message, out var list) == false || list == null)
			{
				Subscribers.Add(message, new List<IMessageBusSubscriber>());
			}
			// Duplicates are skipped, so a subscriber is notified at most once per posted message.
			if (Subscribers[message].Contains(subscriber) == false)
			{
				Subscribers[message].Add(subscriber);
			}
		}

		/// <summary>
		/// Cancel the subscription to a particular message.
		/// </summary>
		/// <param name="message"></param>
		/// <param name="subscriber"></param>
		public void Unsubscribe(string message, IMessageBusSubscriber subscriber)
		{
			if (Subscribers.TryGetValue(message, out var list))
			{
				// if the message exists, remove the subscriber
				list?.Remove(subscriber);
			}
		}

		/// <summary>
		/// Cancel the subscription for all messages.
		/// </summary>
		/// <param name="subscriber"></param>
		public void Unsubscribe(IMessageBusSubscriber subscriber)
		{
			// Lists emptied here stay in the dictionary, so the message key remains with a count
			// of 0.
			foreach (var pair in Subscribers)
			{
				pair.Value.Remove(subscriber);
			}
		}

		/// <summary>
		/// Post a notification
		/// </summary>
		/// <param name="message"></param>
		/// <param name="parm"></param>
		public void PostNotification(string message, object parm)
		{
			Subscribers.TryGetValue(message, out var list);
			if (list == null)
				return;
			// Iterate through the subscriber list and update each one
			var removeCandidates = new List<IMessageBusSubscriber>();
			foreach (var subscriber in list.ToList())
			{
				try
				{
					subscriber.Update(message, parm);
				}
				catch (Exception e)
				{
					System.Diagnostics.Trace.TraceError("MessageBus.PostNotification EXCEPTION: " + e);
					// A failing subscriber is only collected here and removed after this loop.
					removeCandidates.Add(subscriber);
				}
			}
			foreach (var subscriber in removeCandidates)
			{
				// Removes the failed subscriber from every message, not just this one, so one
				// failure ends all its subscriptions.
				Unsubscribe(subscriber);
			}
		}

		/// <summary>
		/// How many subscribers are listening for this particular message?
		/// </summary>
		/// <param name="message"></param>
		/// <returns></returns>
		public int SubscriberCount(string message)
		{
			Subscribers.TryGetValue(message, out var list);
			// Unknown messages report 0 rather than throwing.
			return list?.Count ?? 0;
		}

	}
}
