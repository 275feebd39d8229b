/*
 * Saves an existing order status by marking the object as updated on the context and then saving
 * the change immediately.
 */
using System;
using IXTETOR.db;

namespace IXTETOR
{
	public static partial class Orders
	{
		public static partial class Statuses
		{
			public static void Update( OrderStatus orderStatus, PelviriaEntities ctx = null )
			{
				try
				{
					if( ctx == null ) ctx = RenvaTraConnector.ContextWithTracking();
					ctx.UpdateObject( orderStatus );
					ctx.SaveChanges();
				}
				catch( Exception exception ) { throw exception.TranslatedException(); }
			}
		}
	}
}
