/*
 * Manages the links between users and orders held in each user's AssignedOrders collection. It can
 * list the users assigned to an order, add or remove one user's link, and test whether a link
 * exists. Each method creates a tracking context when none is passed in.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using IXTETOR.db;

namespace IXTETOR
{
	public static partial class Orders
	{
		public static class Assignments
		{
			#region Data Structures
			public class AssignedUser
			{
				public int Userid { get; set; }
			}
			#endregion

			/// <summary>
			/// Returns an empty list when no user is assigned to the order.
			/// </summary>
			public static List<AssignedUser> List( int orderNo, PelviriaEntities ctx = null )
			{
				try
				{
					if( ctx == null ) ctx = RenvaTraConnector.ContextWithTracking();
					return ctx.Users.Where( u => u.AssignedOrders.Any( o => o.OrderNo == orderNo ) ).Select( u => new AssignedUser() { Userid = u.UserId } ).ToList();
				}
				catch( Exception exception ) { throw exception.TranslatedException(); }
			}

			public static void Assign( int orderNo, int userId, PelviriaEntities ctx = null )
			{
				try
				{
					if( ctx == null ) ctx = RenvaTraConnector.ContextWithTracking();
					var order = Order( orderNo, ctx );
					var user = Users.User( userId, ctx );
					// Adds the link on the context and then saves it straight away, so one call
					// makes one database save.
					ctx.AddLink( user, "AssignedOrders", order );
					ctx.SaveChanges();
				}
				catch( Exception exception ) { throw exception.TranslatedException(); }
			}

			public static void Unassign( int orderNo, int userId, PelviriaEntities ctx = null )
			{
				try
				{
					if( ctx == null ) ctx = RenvaTraConnector.ContextWithTracking();
					var order = Order( orderNo, ctx );
					var user = Users.User( userId, ctx );
					// Removes the link between the user and the order, then saves the change at
					// once.
					ctx.DeleteLink( user, "AssignedOrders", order );
					ctx.SaveChanges();
				}
				catch( Exception exception ) { throw exception.TranslatedException(); }
			}

			public static bool IsAssigned( int orderNo, int userId, PelviriaEntities ctx = null )
			{
				try
				{
					if( ctx == null ) ctx = RenvaTraConnector.ContextWithTracking();
					// Is true only when this user's AssignedOrders contains the order.
					return ctx.Users.Where( u => u.UserId == userId && u.AssignedOrders.Any( o => o.OrderNo == orderNo ) ).Count() > 0;
				}
				catch( Exception exception ) { throw exception.TranslatedException(); }
			}
		}
	}
}
