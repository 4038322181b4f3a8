#region Imports
using System;

using Sage.DALRONO.RALNONO.Framework.DataAccess;

#endregion

namespace Sage.DALRONO.RALNONO.Framework.BusinessLogic
{
	/// <summary>
	/// Base class for all entity specific event args.  Has all of the basics
	/// that you need.
	/// </summary>
	public abstract class EntityPersistenceEventArgs : EventArgs
	{
		private readonly Entity m_entity;
		private readonly string m_className;
		private readonly string m_fullClassName;
		private readonly KeyInfoBase m_key;
		private readonly BatchSequence m_batchSequence;

		/// <summary>
		/// C'tor
		/// </summary>
		/// <param name="entity">The entity that the action took place on</param>
		/// <param name="sequence">The position of this action over the deferred batch process</param>
		protected EntityPersistenceEventArgs(Entity entity, BatchSequence sequence)
		{
			m_entity = entity;
			m_className = entity.GetType().Name;
			m_fullClassName = entity.GetType().FullName;
			m_key = entity.KeyAsBaseType;
			m_batchSequence = sequence;
		}

		/// <summary>
		/// C'tor
		/// </summary>
		/// <param name="key">The key of the entity that the action took place on</param>
		/// <param name="className">The name of the entity that the action took place on</param>
		/// <param name="fullClassName">The name of the entity that the action took place on (including the complete namespace)</param>
		/// <param name="sequence">The position of this action over the deferred batch process</param>
		protected EntityPersistenceEventArgs(KeyInfoBase key, string className, string fullClassName, BatchSequence sequence)
		{
			m_key = key;
			m_className = className;
			m_fullClassName = fullClassName;
			m_batchSequence = sequence;
		}
		
		#region Properties
		/// <summary>
		/// Class name of the entity that had an action take place
		/// </summary>
		public string ClassName
		{ get { return m_className; } }
		
		/// <summary>
		/// The full class name of the entity that had an action take place
		/// </summary>
		public string FullClassName
		{ get { return m_fullClassName; } }

		/// <summary>
		/// The entity that had an action take place
		/// </summary>
		public Entity Entity
		{ get { return m_entity; } }

		/// <summary>
		/// The key of the entity that had an action take place
		/// </summary>
		public KeyInfoBase Key
		{ get { return m_key; } }

		/// <summary>
		/// The position of the action in the batch process
		/// </summary>
		public BatchSequence Sequence
		{ get { return m_batchSequence; } }
		#endregion
	}

	/// <summary>
	/// The event args for delete
	/// </summary>
	public class DeletedEventArgs : EntityPersistenceEventArgs
	{
		/// <summary>
		/// C'tor
		/// </summary>
		/// <param name="key">The key of the deleted entity</param>
		/// <param name="className">The name of the deleted entity</param>
		/// <param name="fullClassName">The name of the deleted entity (including the complete namespace)</param>
		/// <param name="sequence">The position of this action over the deferred batch process</param>
		public DeletedEventArgs(KeyInfoBase key, string className, string fullClassName, BatchSequence sequence)
			: base(key, className, fullClassName, sequence)
		{}
	}
	
	/// <summary>
	/// The event args for load
	/// </summary>
	public class LoadedEventArgs : EntityPersistenceEventArgs
	{
		/// <summary>
		/// C'tor
		/// </summary>
		/// <param name="entity">The loaded entity</param>
		public LoadedEventArgs(Entity entity)
			: base(entity, BatchSequence.None)
		{
		}

		/// <summary>
		/// C'tor
		/// </summary>
		/// <param name="key">The key of the loaded entity</param>
		/// <param name="className">The name of the loaded entity</param>
		/// <param name="fullClassName">The name of the loaded entity (including the complete namespace)</param>
		public LoadedEventArgs(KeyInfoBase key, string className, string fullClassName)
			: base(key, className, fullClassName, BatchSequence.None)
		{
		}
	}

	/// <summary>
	/// Bass class for all save event args
	/// </summary>
	public class SavedEventArgs : EntityPersistenceEventArgs
	{
		/// <summary>
		/// Whether or not the save actually did an add (including deferred save)
		/// </summary>
		protected bool m_wasAdded;

		/// <summary>
		/// C'tor
		/// </summary>
		/// <param name="wasAdded">If the save actually added a record</param>
		/// <param name="entity">The saved entity</param>
		/// <param name="sequence">The position of this action over the deferred batch process</param>
		public SavedEventArgs(bool wasAdded, Entity entity, BatchSequence sequence)
			: base(entity, sequence)
		{
			m_wasAdded = wasAdded;
		}

		/// <summary>
		/// C'tor
		/// </summary>
		/// <param name="wasAdded">If the save actually added a record</param>
		/// <param name="key">The key of the saved entity</param>
		/// <param name="className">The name of the entity that the action took place on</param>
		/// <param name="fullClassName">The name of the entity that the action took place on (including the complete namespace)</param>
		/// <param name="sequence">The position of this action over the deferred batch process</param>
		public SavedEventArgs(bool wasAdded, KeyInfoBase key, string className, string fullClassName, BatchSequence sequence)
			: base(key, className, fullClassName, sequence)
		{
			m_wasAdded = wasAdded;
		}

		#region Properties
		/// <summary>
		/// Whether or not the save actually did an add (including deferred save)
		/// </summary>
		public bool WasAdded
		{ get { return m_wasAdded; } }
		
		#endregion
	}
}
