using System;
using System.Collections;

namespace Sage.DALRONO.RALNONO.Framework.Common
{
	/// <summary>
	/// A specialized queue that dequeues objects in priority order according
	/// to the groups to which these objects belong.
	///
	/// The queue organizes objects into groups of a certain type defined by an Enum value.
	/// The items are dequeued within the order of the most recently accessed groups.
	/// </summary>
	public class PriorityGroupQueue
	{
		/// <summary>
		/// The different group types supported.
		/// </summary>
		public enum GroupType { FIFO, LIFO };

		/// <summary>
		/// Group queue implementation based on a Queue.
		/// </summary>
		private class GroupQueue : Queue, IGroupQueue
		{
			private Enum m_Group;

			/// <summary>
			/// Initializes a new instance of the GroupQueue class given a
			/// group type.
			/// </summary>
			/// <param name="Group">Queue's group type.</param>
			public GroupQueue( Enum Group )
			{
				m_Group = Group;
			}

			/// <summary>
			/// Get the queue's group type.
			/// </summary>
			public Enum Group
			{
				get { return m_Group; }
			}

		}	//End of class GroupQueue

		/// <summary>
		/// Group queue implementation based on a Stack.
		/// </summary>
		private class GroupStack : Stack, IGroupQueue
		{
			private Enum m_Group;

			/// <summary>
			/// Initializes a new instance of the GroupStack class given a
			/// group type.
			/// </summary>
			/// <param name="Group">Queue's group type.</param>
			public GroupStack( Enum Group )
			{
				m_Group = Group;
			}

			/// <summary>
			/// Get the queue's group type.
			/// </summary>
			public Enum Group
			{
				get { return m_Group; }
			}

			#region IQueue Members
			public void Enqueue( object item )
			{
				Push( item );
			}

			public object Dequeue()
			{
				return Pop();
			}
			#endregion

		}	//End of class GroupStack

		private ArrayList m_PrioritizedTaskGroups = new ArrayList();
		private Hashtable m_TaskGroupsByGroup = new Hashtable();
		private Hashtable m_GroupTypes = new Hashtable();

		/// <summary>
		/// Initializes a new instance of the PriorityGroupQueue class.
		/// </summary>
		public PriorityGroupQueue()
		{
		}

		/// <summary>
		/// Defines the group type that is used internally by the Queue to define how
		/// to keep the items in the group.
		/// </summary>
		/// <param name="group">Target group.</param>
		/// <param name="groupType">Group's group type.</param>
		public void SetupGroup( Enum group, GroupType groupType )
		{
			m_GroupTypes[group] = groupType;
		}

		/// <summary>
		/// Enqueues an item in a group.
		/// </summary>
		/// <param name="group">Target enum group.</param>
		/// <param name="item">Object to be enqueued.</param>
		public void Enqueue( Enum group, object item )
		{
			IGroupQueue groupQueue = CreateGroupQueue( group );
			groupQueue.Enqueue( item );
		}

		/// <summary>
		/// Dequeues an item from the most recent group queue.
		/// </summary>
		/// <returns>Requested item.</returns>
		public object Dequeue()
		{
			object item = null;

			while ( m_PrioritizedTaskGroups.Count > 0 && item == null )
			{
				IGroupQueue taskQueue = m_PrioritizedTaskGroups[0] as IGroupQueue;

				if ( taskQueue.Count > 0 )
				{
					item = taskQueue.Dequeue();
				}

				if ( taskQueue.Count == 0 )
				{
					RemoveGroupQueue( taskQueue.Group );
				}
			}

			return item;
		}

		/// <summary>
		/// Dequeues an item from a given group.
		/// </summary>
		/// <param name="group">Target enum group.</param>
		/// <returns>Requested item.</returns>
		public object Dequeue( Enum group )
		{
			object item = null;

			IGroupQueue taskQueue = GetGroupQueue( group );

			if ( taskQueue != null )
			{
				if ( taskQueue.Count > 0 )
				{
					item = taskQueue.Dequeue();
				}

				if ( taskQueue.Count == 0 )
				{
					RemoveGroupQueue( group );
				}
			}

			return item;
		}

		/// <summary>
		/// Clears the priority group queue.
		/// </summary>
		public void Clear()
		{
			m_PrioritizedTaskGroups.Clear();
			m_TaskGroupsByGroup.Clear();
		}

		/// <summary>
		/// Removes a given group from consideration for the operations.
		/// </summary>
		/// <param name="group">Target enum group.</param>
		public void Remove( Enum group )
		{
			RemoveGroupQueue( group );
		}

		/// <summary>
		/// Indicates whether a given group is in consideration for the operations.
		/// </summary>
		/// <param name="group">Target enum group.</param>
		/// <returns>True if the group exists, false otherwise.</returns>
		public bool Contains( Enum group )
		{
			return m_TaskGroupsByGroup.Contains( group );
		}

		/// <summary>
		/// Returns the number of items currently in a given group.
		/// </summary>
		/// <param name="group">Target enum group.</param>
		/// <returns>Count of the objects in the group.</returns>
		public int Count( Enum group )
		{
			int count = 0;

			IGroupQueue taskQueue = GetGroupQueue( group );

			if ( taskQueue != null )
			{
				count = taskQueue.Count;
			}

			return count;
		}

		/// <summary>
		/// Get the number of total groups currently stored.
		/// </summary>
		public int GroupCount
		{
			get { return m_PrioritizedTaskGroups.Count; }
		}


		/// <summary>
		/// Returns the counting of all items in all groups in the queue.
		/// </summary>
		/// <returns>Counting of all items in queue.</returns>
		public int Count()
		{
			int count = 0;

			for ( int i = 0, n = m_PrioritizedTaskGroups.Count; i < n; i++ )
			{
				IGroupQueue q = m_PrioritizedTaskGroups[i] as IGroupQueue;
				count += q.Count;
			}

			return count;
		}

		/// <summary>
		/// Removes a group from the groups managed by the queue.
		/// </summary>
		/// <param name="group">Group to be removed.</param>
		private void RemoveGroupQueue( Enum group )
		{
			if ( m_TaskGroupsByGroup.Contains( group ) )
			{
				object taskQueue = m_TaskGroupsByGroup[group];

				m_PrioritizedTaskGroups.Remove( taskQueue );
				m_TaskGroupsByGroup.Remove( group );
			}
		}

		/// <summary>
		/// Obtains the group queue given a particular group.
		/// </summary>
		/// <param name="group">Target enum group.</param>
		/// <returns>The group queue that corresponds to the given group.</returns>
		private IGroupQueue GetGroupQueue( Enum group )
		{
			IGroupQueue groupQueue = null;

			if ( m_TaskGroupsByGroup.Contains( group ) )
			{
				groupQueue = m_TaskGroupsByGroup[group] as IGroupQueue;
			}

			return groupQueue;
		}

		/// <summary>
		/// Obtains the group type associated with a given group.
		/// </summary>
		/// <param name="group">Target enum group.</param>
		/// <returns>Type of queue requested</returns>
		private GroupType GetGroupType( Enum group )
		{
			GroupType groupType = GroupType.FIFO;

			if ( m_GroupTypes.Contains( group ) )
			{
				groupType = ( GroupType )m_GroupTypes[group];
			}

			return groupType;
		}

		/// <summary>
		/// Creates a group queue if necessary given a group ID.
		/// </summary>
		/// <param name="group">Target enum group.</param>
		/// <returns>The group queue that corresponds to the given group.</returns>
		private IGroupQueue CreateGroupQueue( Enum group )
		{
			object taskQueue = null;

			if ( m_TaskGroupsByGroup.Contains( group ) )
			{
				taskQueue = m_TaskGroupsByGroup[group];
			}

			if ( taskQueue == null )
			{
				switch ( GetGroupType( group ) )
				{
					case GroupType.FIFO:
						taskQueue = new GroupQueue( group );
						break;

					case GroupType.LIFO:
						taskQueue = new GroupStack( group );
						break;
				}

				m_PrioritizedTaskGroups.Insert( 0, taskQueue );
				m_TaskGroupsByGroup.Add( group, taskQueue );
			}
			else
			{
				//The group was found.  If it is not already the top
				//priority, move it to the top.
				if ( m_PrioritizedTaskGroups.IndexOf( taskQueue ) != 0 )
				{
					m_PrioritizedTaskGroups.Remove( taskQueue );
					m_PrioritizedTaskGroups.Insert( 0, taskQueue );
				}
			}

			return taskQueue as IGroupQueue;
		}

		private interface IGroupQueue
		{
			Enum Group { get; }
			int Count { get; }
			void Enqueue( object item );
			object Dequeue();
		}
	}	//End of class PriorityGroupQueue
}	//End of namespace
