/*
 * Gives business objects a property-set pipeline with validation, change tracking and change
 * notification. PrePropertySet checks the set is allowed, runs attribute-declared validation
 * methods, records the original value and may open a notification queue; PostPropertySet marks the
 * object dirty, raises or queues PropertyChanged, then re-posts every property declared as
 * depending on the changed one. Validation methods and DependsOn links are found by reflection
 * once per runtime type and kept in static tables shared by all instances. Queued notifications
 * are counted by a nesting counter and flushed either as one batch event or as one PropertyChanged
 * per queued name. Subscriptions for every event go through SafeDelegate.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Reflection;
using System.Collections;
using System.Collections.Generic;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic.DataTypes;
using Sage.DALRONO.RALNONO.Framework.DataAccess;
using Sage.DALRONO.RALNONO.Framework.DataTypes;
using Sage.DALRONO.RALNONO.Framework.Common;

namespace Sage.DALRONO.RALNONO.Framework.BusinessLogic
{
   /// <summary>
   /// An abstract base class for all business objects that can validate
   /// </summary>
   public abstract class ValidatingComponent : IValidateable, INotifyPropertyChanged, ICloneable, ITracksChanges, IMergeable
   {
      public const int DEFAULT_PRIORITY_ORDER = 999999999;

      #region Event Management

      /// <summary>
      /// Marked NonSerialized so subscribers are not carried along when the object is serialized.
      /// When this has subscribers, FlushAndResetChangeEventQueue hands them the whole queue
      /// instead of raising PropertyChanged once per name.
      /// </summary>
      [NonSerialized]
      private SafeDelegate m_batchPropertyChangeEventHandler;
      /// <summary> The event to be fired when anything is changed on the DataEntityObject.</summary>
      public event BatchPropertyChangeEventHandler BatchPropertyChange
      {
         add
         {
            Helpers.CheckForNullReference(value, "value");
            // A null handler is rejected before combining, and SafeDelegate.CombineUnique is used
            // instead of a plain multicast combine.
            m_batchPropertyChangeEventHandler = SafeDelegate.CombineUnique(m_batchPropertyChangeEventHandler, value);
         }
         remove
         {
            Helpers.CheckForNullReference(value, "value");
            m_batchPropertyChangeEventHandler = SafeDelegate.Remove(m_batchPropertyChangeEventHandler, value);
         }
      }

      [NonSerialized]
      private SafeDelegate m_queueBeginEventHandler;
      /// <summary>
      /// Raised by BeginChangeEventQueue only when no queue level is open, so nested begins raise
      /// it once.
      /// </summary>
      public event EventHandler BeginQueueMode
      {
         add
         {
            Helpers.CheckForNullReference(value, "value");
            m_queueBeginEventHandler = SafeDelegate.CombineUnique(m_queueBeginEventHandler, value);
         }
         remove
         {
            Helpers.CheckForNullReference(value, "value");
            m_queueBeginEventHandler = SafeDelegate.Remove(m_queueBeginEventHandler, value);
         }
      }

      [NonSerialized]
      private SafeDelegate m_queueEndEventHandler;
      /// <summary>
      /// Raised at the end of FlushAndResetChangeEventQueue, after the queued notifications have
      /// gone out and the watched property has been reset.
      /// </summary>
      public event EventHandler EndQueueMode
      {
         add
         {
            Helpers.CheckForNullReference(value, "value");
            m_queueEndEventHandler = SafeDelegate.CombineUnique(m_queueEndEventHandler, value);
         }
         remove
         {
            Helpers.CheckForNullReference(value, "value");
            m_queueEndEventHandler = SafeDelegate.Remove(m_queueEndEventHandler, value);
         }
      }

      /// <summary>
      /// Backing delegates for the events below; like the others they are NonSerialized, so a
      /// deserialized object starts with no subscribers.
      /// </summary>
      [NonSerialized]
      private SafeDelegate m_propertyChangedEventHandler;
      [NonSerialized]
      private SafeDelegate m_validatingEventHandler;
      [NonSerialized]
      private SafeDelegate m_validatingPropertyEventHandler;
      [NonSerialized]
      private SafeDelegate m_validationProblemEventHandler;

      /// <summary>The event to be fired when a property has changed</summary>
      public event PropertyChangedEventHandler PropertyChanged
      {
         add
         {
            Helpers.CheckForNullReference(value, "value");
            m_propertyChangedEventHandler = SafeDelegate.CombineUnique(m_propertyChangedEventHandler, value);
         }
         remove
         {
            Helpers.CheckForNullReference(value, "value");
            m_propertyChangedEventHandler = SafeDelegate.Remove(m_propertyChangedEventHandler, value);
         }
      }

      /// <summary>
      /// Decides what a change does while a queue is open. A post of the watched property closes
      /// one queue level. Any other name is appended unless an empty name is already queued,
      /// because an empty name stands for every property. Posting an empty name first clears the
      /// names already queued. Example: queue [A], post "" gives [""], and a later post of B is
      /// dropped. Duplicate names are not filtered, so posting B twice queues B twice.
      /// </summary>
      private void CheckQueueAfterPost(string propertyName)
      {
         if (propertyName != string.Empty && propertyName == m_queuingProperty)
         {
            EndQueuing();
         }
         else
         {
            if (!m_changesQueue.Contains(String.Empty))
            {
               //if empty, clear any other notifications out of queue
               if (propertyName == string.Empty)
               {
                  m_changesQueue.Clear();
               }
               m_changesQueue.Add(propertyName);
            }
         }
      }

      /// <summary>
      /// Notify that the specified property has been modified.
      /// This is usually done automatically when a property is set.
      /// Calling this method manually is necessary if a method has
      /// changed an internal property or some other state that affects
      /// one or more public properties.
      /// </summary>
      /// <param name="propertyName">The name of the modified property</param>
      protected virtual void OnPropertyChanged(string propertyName)
      {
         // Suppressed changes are neither raised nor queued, so they are not reported when a queue
         // flushes either.
         if (BlockChangeEvents)
            return;

         // m_blockQueuing starts true, so unless a subclass clears BlockQueuing, every change is
         // raised at once.
         if (!BlockQueuing && QueuingChangeRequest)
         {
            CheckQueueAfterPost(propertyName);
         }
         else
         {
            NotifyPropertyChanged(propertyName);
         }
      }

      /// <summary>
      /// Only the outermost level flushes. Example: two begins give m_queuing 2; the first end
      /// drops it to 1 and returns, and the second reaches 0 and flushes.
      /// </summary>
      private void EndQueuing()
      {
         m_queuing--;

         if (m_queuing > 0)
         {
            return;
         }

         FlushAndResetChangeEventQueue();
      }

      private void NotifyPropertyChanged(string propertyName)
      {
         // The field is copied to a local so the null test and the invoke use the same delegate
         // value.
         SafeDelegate handler = m_propertyChangedEventHandler;
         if (handler != null)
         {
            handler.InvokeSafe(this, new PropertyChangedEventArgs(propertyName));
         }
      }

      /// <summary>
      /// This event is fired when the ValidatingComponent is being validated.
      /// </summary>
      public event ValidatingEventHandler Validating
      {
         add
         {
            Helpers.CheckForNullReference(value, "value");
            m_validatingEventHandler = SafeDelegate.CombineUnique(m_validatingEventHandler, value);
         }
         remove
         {
            Helpers.CheckForNullReference(value, "value");
            m_validatingEventHandler = SafeDelegate.Remove(m_validatingEventHandler, value);
         }
      }
      /// <summary>
      /// Raised once per whole-object Validate, after the attribute validations, so handlers can
      /// add cross-property problems to the same list.
      /// </summary>
      protected virtual void OnValidating(ValidationProblemList problemList)
      {
         SafeDelegate handler = m_validatingEventHandler;
         if (handler != null)
         {
            handler.InvokeSafe(this, new ValidatingEventArgs(this, problemList));
         }
      }

      public event ValidatingPropertyEventHandler ValidatingProperty
      {
         add
         {
            Helpers.CheckForNullReference(value, "value");
            m_validatingPropertyEventHandler = SafeDelegate.CombineUnique(m_validatingPropertyEventHandler, value);
         }
         remove
         {
            Helpers.CheckForNullReference(value, "value");
            m_validatingPropertyEventHandler = SafeDelegate.Remove(m_validatingPropertyEventHandler, value);
         }
      }
      /// <summary>
      /// The clone is only built when there are subscribers, since it costs a full Clone plus a
      /// reflective property set.
      /// </summary>
      protected virtual void OnValidatingProperty(string propertyName, object value, ValidationProblemList problemList)
      {
        SafeDelegate handler = m_validatingPropertyEventHandler;
         if (handler != null)
         {
            // Handlers get a copy that already holds the proposed value, while this object still
            // holds the current one.
            ValidatingComponent targetClone = (ValidatingComponent)CreateValidationClone(propertyName, value);
            handler.InvokeSafe(this, new ValidatingPropertyEventArgs(this, propertyName, targetClone, problemList));
         }
      }

      public event ValidationProblemEventHandler ValidationProblemEvent
      {
         add
         {
            Helpers.CheckForNullReference(value, "value");
            m_validationProblemEventHandler = SafeDelegate.CombineUnique(m_validationProblemEventHandler, value);
         }
         remove
         {
            Helpers.CheckForNullReference(value, "value");
            m_validationProblemEventHandler = SafeDelegate.Remove(m_validationProblemEventHandler, value);
         }
      }
      /// <summary>
      /// Problems found by attribute validations pass through here before reaching the list. With
      /// no subscribers the problem is always added. Otherwise handlers see a clone holding the
      /// tested value and can set CancelProblem to keep the problem out of the list.
      /// </summary>
      protected virtual void OnValidationProblem(string propertyName, object value, ValidationProblemList problemList, ValidationProblem problem)
      {
        SafeDelegate handler = m_validationProblemEventHandler;
         if (handler != null)
         {
            ValidatingComponent targetClone = (ValidatingComponent)CreateValidationClone(propertyName, value);
            ValidationProblemEventArgs eventArgs = new ValidationProblemEventArgs(this, propertyName, targetClone, problemList, problem);
            handler.InvokeSafe(this, (EventArgs)eventArgs);

            //if the handler did not cancel the problem, add it to the return problem list, otherwise just skip it
            if (!eventArgs.CancelProblem)
			{
               problemList.Add(problem);
			}
         }
         else
         {
            problemList.Add(problem);
         }
      }

      #endregion

      #region Event Firing Queue Methods

      /// <summary>
      /// Opens a general queue level only when no property-scoped queue is active; while a watched
      /// property is set, this call does nothing. Passing null opens a level without naming a
      /// property, so EndChangeEventQueue can close it.
      /// </summary>
      protected void BeginChangeEventQueue()
      {
         //null propertyName signifies there is no one property we're watching to see end in order to signal 'end of queuing'
         if (m_queuingProperty == String.Empty)
         {
            BeginChangeEventQueue(null);
         }
      }

      /// <summary>
      /// BeginQueueMode fires only on the step from zero levels to one. A named property becomes
      /// the watched one, and its name is queued at once so its notification goes out when the
      /// queue flushes.
      /// </summary>
      protected void BeginChangeEventQueue(string propertyName)
      {
         if (!QueuingChangeRequest && m_queueBeginEventHandler != null)
         {
            m_queueBeginEventHandler.InvokeSafe(this, new EventArgs());
         }

         m_queuing++;
         if (propertyName != null)
         {
            m_queuingProperty = propertyName;
            m_changesQueue.Add(propertyName);
         }
      }

      /// <summary>
      /// A property-scoped queue ignores this call and closes only when the watched property is
      /// posted through CheckQueueAfterPost.
      /// </summary>
      protected void EndChangeEventQueue()
      {
         //only end queuing if we are doing a general queue (not looking for a special property to end queuing)
         if (m_queuingProperty != String.Empty)
         {
            return;
         }

         EndQueuing();
      }

      /// <summary>
      /// Ends all nesting at once by zeroing the counter, whatever the depth. With batch
      /// subscribers the list itself is handed over and replaced first, so changes caused by the
      /// handlers start a fresh list. Without batch subscribers each queued name, duplicates
      /// included, is raised in order and then the list is cleared.
      /// </summary>
      protected void FlushAndResetChangeEventQueue()
      {
         //forcibly end all queuing by resetting it's stack counter
         m_queuing = 0;

         if (m_batchPropertyChangeEventHandler != null)
         {
            //Get 'Queue'
            List<string> batchChanges = m_changesQueue;
            //reset 'Queue' to start fresh again
            m_changesQueue = new List<string>();
            //And Fire
            m_batchPropertyChangeEventHandler.Invoke(this, new BatchPropertyChangeEventArgs(batchChanges));
         }
         else
         {
            //Notify each property
            for (int i = 0; i < m_changesQueue.Count; ++i)
            {
               // The counter is already zero here, so changes raised by these handlers are
               // notified directly rather than queued.
               string property = m_changesQueue[i];
               NotifyPropertyChanged(property);
            }
            m_changesQueue.Clear();
         }

         //flush the property we were looking for
         m_queuingProperty = String.Empty;

         // The watched property is reset before this fires, so EndQueueMode handlers see no
         // property-scoped queue.
         if (m_queueEndEventHandler != null)
         {
            m_queueEndEventHandler.Invoke(this, new EventArgs());
         }
      }

      #endregion
      #region CreateClone

      /// <summary>
      /// Lets validation handlers look at the object as it would be after the set.
      /// SkipPropertyLevelValidation is set on the clone before the value is written, so the
      /// reflective set does not validate the same value again. The setter may be non-public, but
      /// the property must be public because GetProperty is called by name alone. Example:
      /// validating Quantity = 5 gives a clone whose Quantity is 5 while this object keeps its old
      /// value.
      /// </summary>
      protected virtual object CreateValidationClone(string propertyName, object value)
      {
         // we need to set the new clone's property to the same value as ours
         ValidatingComponent targetClone = (ValidatingComponent)this.Clone();
         // the clone shows the value being validated, so it does not validate it again
         targetClone.SkipPropertyLevelValidation = true;
         PropertyInfo property = this.GetType().GetProperty(propertyName);
         MethodInfo setter = property.GetSetMethod(true);
         setter.Invoke(targetClone, new object[] { value });

         return targetClone;
      }
      #endregion
      #region MarkAsDirty, CanSetProperty, PrePropertySet, PostPropertySet methods

      /// <summary>
      /// Empty hook that PostPropertySet calls; derived classes override it to record the dirty
      /// state.
      /// </summary>
      protected internal virtual void MarkAsDirty()
      {}
		
      /// <summary>
      /// First step of PrePropertySet. An override can throw to refuse the set before any
      /// validation runs or any original value is recorded.
      /// </summary>
      protected virtual void CanSetProperty(string propertyName)
      {}
		
		/// <summary>
		/// Re-posts every property that declares DependsOn for propName. Each dependent's current
		/// value is read through its cached getter and passed to PostPropertySet, which in turn
		/// re-posts that property's own dependents. Example: if Total depends on Price, setting
		/// Price posts Price, then Total with the value Total's getter returns. Only types already
		/// scanned by CollectPropertyValidationsFor have entries, and the lookup uses the exact
		/// runtime type.
		/// </summary>
		private void DependenciesPostPropertySet(string propName)
		{
			Type myType = this.GetType();
			
			if (DependentProperties.ContainsKey(myType))
			{
			   Dictionary<string,Dictionary<string, MethodInfo>>  allDependencies = DependentProperties[myType];
				if (allDependencies.ContainsKey(propName))
				{
					Dictionary<string, MethodInfo> propsThatDependOnMe = allDependencies[propName];
					foreach (KeyValuePair<string, MethodInfo> entry2 in propsThatDependOnMe)
					{
						object convertedValue = null;
						if (entry2.Value != null)
						{
							convertedValue = entry2.Value.Invoke(this, null);
						}
						PostPropertySet(entry2.Key, convertedValue);
					}
				}
         }
      }

      /// <summary>
      /// Order matters: permission, validation, change recording, then queuing. If CanSetProperty
      /// or validation throws, no original is recorded and no queue level is opened, so no level is
      /// left waiting for a PostPropertySet.
      /// </summary>
      protected internal virtual void PrePropertySet(string propertyName, object currentValue, object value)
      {
         CanSetProperty(propertyName);
         ValidateForPropertySet(propertyName, value);
         UpdateChangeList(propertyName, currentValue, value);

         // A set opens a queue watching its own property when no queue is open. A nested set of
         // the same property adds another level, so it takes two posts of that property to flush.
         if (!BlockQueuing && (!QueuingChangeRequest || m_queuingProperty == propertyName))
         {
            BeginChangeEventQueue(propertyName);
         }
      }

      /// <summary>
      /// Example: setting Total first opens a queue watching Total with [Total] queued; other
      /// properties posted before Total's own post are added to it; Total's post here closes the
      /// queue and flushes them together. Dependents are re-posted after that flush.
      /// </summary>
      protected internal virtual void PostPropertySet(string propertyName, object changedValue)
      {
         //Do not call this when we are actually setting the recordstatus!
         if (!String.Empty.Equals(propertyName))
         {
            // Without tracking, every set marks the object dirty. With tracking, only a set that
            // leaves recorded changes does, so setting a value back to its original, which empties
            // the change list, does not.
            if (!TrackChanges)
			   {
               MarkAsDirty();
            }
			   else if (m_changeList != null && m_changeList.Count > 0)
            {
               MarkAsDirty();
            }
         }

         OnPropertyChanged(propertyName);

		   DependenciesPostPropertySet(propertyName);
		}

      /// <summary>
      /// Defaults to false. While false, UpdateChangeList records nothing and IsModified stays
      /// false.
      /// </summary>
      protected bool m_trackChanges;
      public virtual bool TrackChanges
      {
         get
         {
            bool trackChanges = m_trackChanges;
            return trackChanges;
         }
         set
         {
            m_trackChanges = value;
         }
      }

      public virtual bool IsModified
      {
         // A null change list and an empty one both count as unmodified.
         get { return TrackChanges && m_changeList != null && !(0 == m_changeList.Count); }
      }

      /// <summary>
      /// Copies recorded originals from source, which must be a ValidatingComponent. Plain values
      /// are copied as references. For nested ITracksChanges values, this object's own current
      /// value of that property is stored as the entry, and the source's nested change list is
      /// copied into it recursively.
      /// </summary>
      public virtual void CopyChangeListFrom(ITracksChanges source)
      {
         ValidatingComponent b = source as ValidatingComponent;
         if (b.m_changeList != null)
         {
            foreach (var kvp in b.m_changeList)
            {
               string key = kvp.Key;
               object value = kvp.Value;

               var l = value as ITracksChanges;

               // Recursive cloning push
               if (l == null)
               {
                  ChangeList[key] = value;
               }
               else
               {
                  var clone = ((ITracksChanges)GetPropertyValueByName(key));
                  ChangeList[key] = clone;
                  clone.CopyChangeListFrom(l);
               }
            }
         }
      }

      public virtual bool HasPropertyChanged(string propertyName)
      {
         // m_changeList is tested first so that asking does not make the ChangeList getter
         // allocate an empty dictionary.
         if (m_changeList == null) return false;
         return ChangeList.ContainsKey(propertyName);
      }

      /// <summary>
      /// These explicit interface members forward to the protected virtual ones, so interface
      /// callers reach any overrides.
      /// </summary>
      void ITracksChanges.MarkAsDirty()
      {
         MarkAsDirty();
      }

      void ITracksChanges.PostPropertySet(string propertyName, object changedValue)
      {
         PostPropertySet(propertyName, changedValue);
      }

      void ITracksChanges.PrePropertySet(string propertyName, object currentValue, object value)
      {
         PrePropertySet(propertyName, currentValue, value);
      }

      void ITracksChanges.ValidateForPropertySet(string propertyName, object value)
      {
         ValidateForPropertySet(propertyName, value);
      }
      #endregion

      #region ChangeList Methods

      /// <summary>
      /// Removing the last entry drops the list back to null, which makes IsModified false. A DHO
      /// that is only modified, not added or deleted, is then set back to unchanged. The base DHO
      /// is null, so that step only runs when a subclass supplies one.
      /// </summary>
      protected void RemovePropertyFromChangeList(string propertyName)
      {
         if (m_changeList != null && m_changeList.ContainsKey(propertyName))
         {
            //Remove the property
            m_changeList.Remove(propertyName);

            //check to see if its time to remove the changelist
            if (m_changeList.Count == 0)
            {
               m_changeList = null;

               //Fix the status
               if (DHO != null && DHO.IsModified && !DHO.IsAdded && !DHO.IsDeleted)
               {
                  DHO.IsUnchanged = true;
               }
            }
         }
      }

      /// <summary>
      /// Maps each changed property name to its value before the first change. Null means no
      /// recorded changes; the ChangeList getter creates it on demand.
      /// </summary>
      protected Dictionary<string, object> m_changeList;
      /// <summary>
      /// Nested ITracksChanges originals are cleared before the list is dropped, so nested trackers
      /// are reset along with this object.
      /// </summary>
      public virtual void ClearChangeList()
      {
         if (m_changeList != null)
         {
            foreach (object o in m_changeList.Values)
            {
               ITracksChanges l = o as ITracksChanges;
               if (l != null)
               {
                  l.ClearChangeList();
               }
            }
            m_changeList = null;
         }
      }

      /// <summary>
      /// Returns true with the recorded original when the property has changed. Otherwise it
      /// returns false with null, and the current value is the original. Because an original can
      /// itself be null, callers should go by the returned bool.
      /// </summary>
      protected bool GetOriginalFieldValue(string propertyName, out object originalValue)
      {
         bool hasBeenChanged = false;
         originalValue = null;
         if (HasPropertyChanged(propertyName))
         {
            hasBeenChanged = true;
            originalValue = ChangeList[propertyName];
         }

         return hasBeenChanged;
      }

      /// <summary>
      /// Returns null both when no public property has this name and when its value is null.
      /// </summary>
      protected virtual object GetPropertyValueByName(string propertyName)
      {
         PropertyBindingInfo info = PropertyBindingInfoFor(this, propertyName);
         object currentValue = null;
         if (info != null)
         {
            currentValue = info.Getter.Invoke(this, null);
         }
         return currentValue;
      }

      /// <summary>
      /// Only the first change of a property records an original, taken from currentValue.
      /// Cloneable values that do not track their own changes are cloned, so later changes made in
      /// place do not alter the recorded original. ITracksChanges values are stored by reference.
      /// On later changes the entry is removed once the new value equals the original. Example:
      /// Price recorded as 10 after a set to 12; setting it to 10 again matches and removes the
      /// entry.
      /// </summary>
      protected virtual void UpdateChangeList(string propertyName, object currentValue, object newValue)
      {
         if (!TrackChanges) return;

         if (!ChangeList.ContainsKey(propertyName))
         {
            object newValueToAdd = currentValue;
            if (currentValue != null && !(currentValue is ITracksChanges))
            {
               ICloneable cloner = currentValue as ICloneable;
               if (cloner != null)
               {
                  newValueToAdd = cloner.Clone();
               }
            }
            ChangeList[propertyName] = newValueToAdd;
         }
         else
         {
            // detect going back to the original value, and remove it from the change list
            var newValueITC = newValue as ITracksChanges;
            // A value that tracks its own changes counts as back to original when it reports not
            // modified, whatever instance it is.
            if (newValueITC != null)
            {
               if (!newValueITC.IsModified && ChangeList.ContainsKey(propertyName))
               {
                  RemovePropertyFromChangeList(propertyName);
               }
            }
            else
            {
               object original = ChangeList[propertyName];
               if (newValue == null)
               {
                  if (original == null)
                  {
                     RemovePropertyFromChangeList(propertyName);
                  }
               }
               else
               {
                  // Equality is decided by newValue.Equals. For types without value equality only
                  // the same instance matches, and a cloned original is a different instance.
                  if (newValue.Equals(original))
                  {
                     RemovePropertyFromChangeList(propertyName);
                  }
               }
            }
         }
      }
      #endregion

      #region Static Properties

      /// <summary>
      /// Created on first use and shared by all derived types unless they override Log.
      /// </summary>
      protected static Logger ClassLogger
      {
         get
         {
            if (S_Log == null)
            {
               S_Log = new Logger(typeof(ValidatingComponent));
            }
            return S_Log;
         }
      }

      private static Logger S_Log;

      /// <summary>
      /// Per runtime type: upstream property name → (name of each property that depends on it →
      /// that property's getter). Static, so it is shared by every instance and filled by
      /// CollectPropertyValidationsFor.
      /// </summary>
      protected static Dictionary<Type, Dictionary<string,Dictionary<string, MethodInfo>>> DependentProperties
      {
         get
         {
            if (S_DependentProperties == null)
            {
               S_DependentProperties = new Dictionary<Type, Dictionary<string,Dictionary<string, MethodInfo>>>();
            }
            return S_DependentProperties;
         }
      }

      private static Dictionary<Type, Dictionary<string, Dictionary<string, MethodInfo>>> S_DependentProperties;

      /// <summary>
      /// Per runtime type: the sorted PropertyValidationInfo array, or null when the type has no
      /// resolvable validations.
      /// </summary>
      protected static Hashtable PropertyBindings
      {
         get
         {
            if (S_PropertyBindings == null)
            {
               S_PropertyBindings = new Hashtable();
            }
            return S_PropertyBindings;
         }
      }

      private static Hashtable S_PropertyBindings;

      #endregion

      #region Property Bindings Methods

      /// <summary>
      /// Builds a new info on each call without caching. Only public properties are found by name;
      /// the getter may be non-public, but the setter is public only and is null for a non-public
      /// setter. Returns null when no such property exists.
      /// </summary>
      protected static PropertyBindingInfo PropertyBindingInfoFor(object target, string propertyName)
      {
         Type targetType = target.GetType();
         PropertyBindingInfo info = null;

         PropertyInfo property = targetType.GetProperty(propertyName);
         if (property != null)
         {
            // we have a match
            MethodInfo getter = property.GetGetMethod(true);
            MethodInfo setter = property.GetSetMethod();
            info = new PropertyBindingInfo(propertyName, getter, setter, null);
         }

         return info;
      }

      /// <summary>
      /// Unlike the static tables this cache belongs to each instance. Its key is the type's full
      /// name joined to the property name.
      /// </summary>
      private Dictionary<string, object[]> m_customAttributeLookup = new Dictionary<string, object[]>();

      /// <summary>
      /// A null cache entry means either not yet scanned or a type with no validations; both cause
      /// a scan, so types without validations are scanned on each call.
      /// </summary>
      private PropertyValidationInfo[] AllPropertyValidationsFor(Type targetType)
      {
         PropertyValidationInfo[] info = (PropertyValidationInfo[])PropertyBindings[targetType];
         if(info == null)
         {
            info = CollectPropertyValidationsFor(targetType);
         }
         return info;
      }

      /// <summary>
      /// Scans every instance property, public or not, once per call and does two things with its
      /// attributes. Each ValidationMethodAttribute whose method resolves becomes a
      /// PropertyValidationInfo. Each DependsOnAttribute, after a cycle check, adds the property as
      /// a dependent of the named upstream property in DependentProperties. The sorted validations
      /// are then stored in PropertyBindings.
      /// </summary>
      private PropertyValidationInfo[] CollectPropertyValidationsFor(Type targetType)
      {
         List<PropertyValidationInfo> validationInfoList = null;
         PropertyValidationInfo[] validations = null;

         if (ClassLogger.IsInfoEnabled && Logger.IsCategoryEnabled(LogCategory.Global))
         {
            ClassLogger.InfoFormat(LogCategory.Global, "Caching PropertyBindings for {0}",
                                    targetType.Name);
         }

         Dictionary<string, Dictionary<string, MethodInfo>> fullPropertyDependencyList = null;
         if (DependentProperties.ContainsKey(targetType))
         {
            fullPropertyDependencyList = DependentProperties[targetType];
         }

         // Loop over all the properties, starting by building a cache of custom attributes
         PropertyInfo[] properties = targetType.GetProperties(BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic);
         foreach (PropertyInfo property in properties)
         {
            MethodInfo getter = property.GetGetMethod(true);
            // Properties with no getter are skipped entirely, so their attributes give neither
            // validations nor dependencies.
            if (getter != null) // all properties must have a getter at least
            {
               MethodInfo setter = property.GetSetMethod();

               // record the mapping between a property name and it's custom attributes
               // There is a custom attribute 'collision' in windows forms, where designers treat properties as special 
               // elements because of their attributes.  To avoid this problem we will dynamically cache our custom 
               // attributes for our own use and logic.
               string key = targetType.FullName + property.Name;
               object[] customAttributes = null;
               if (m_customAttributeLookup.ContainsKey(key))
               {
                  customAttributes = m_customAttributeLookup[key];
               }
               else
               {
                  // Passing true includes attributes inherited from base declarations.
                  customAttributes = property.GetCustomAttributes(true);
                  m_customAttributeLookup.Add(key, customAttributes);
               }

               foreach (Attribute attr in customAttributes)
               {
                  if (attr is ValidationMethodAttribute)
                  {//we're checking to see if it inherits from validation method attribute
                     ValidationMethodAttribute attribute = (ValidationMethodAttribute)attr;
                     // An attribute whose method cannot be resolved is ignored without error.
                     MethodInfo methodInfo = GetValidationMethod(attribute, targetType);
                     if (methodInfo != null)
                     {
                        if (validationInfoList == null)
                        {
                           validationInfoList = new List<PropertyValidationInfo>();
                        }
                        // we have a match
                        validationInfoList.Add(new PropertyValidationInfo(property.Name, attribute, getter, setter, methodInfo));
                     }
                  }
               }

               foreach (Attribute attr in customAttributes)
               {
                  var dependsOnAttribute = attr as DependsOnAttribute;
                  if (dependsOnAttribute != null)
                  {
                     // Trimmed so that whitespace around the name in the attribute does not
                     // produce a separate key.
                     string upstreamProperty = dependsOnAttribute.PropertyName.Trim();

                     //detect circular dependency
                     if (IsCircularDependency(targetType, upstreamProperty, property.Name))
                     {
                        // Example: if A depends on B, then B depends on A, processing B walks from
                        // A's dependents back to A and throws. A property that depends on itself
                        // throws at once.
                        throw new CalcFieldDependancyException(targetType.Name + '.' + property.Name);
                     }

                     // Build a structure that maps,  key = property to get Changed: value = Key(properties to set) value = method to call for e
                     // efficiency for tracking changes.

                     if (fullPropertyDependencyList == null)
                     {
                        fullPropertyDependencyList = new Dictionary<string, Dictionary<string, MethodInfo>>();
                        DependentProperties[targetType] = fullPropertyDependencyList;
                     }

                     Dictionary<string, MethodInfo> dependants = null;
                     // A missing entry, or one holding null, is replaced with a new dictionary.
                     if (fullPropertyDependencyList.ContainsKey(upstreamProperty) && (fullPropertyDependencyList[upstreamProperty] != null))
                     {
                        dependants = fullPropertyDependencyList[upstreamProperty];
                     }
                     else
                     {
                        dependants = new Dictionary<string, MethodInfo>();
                        fullPropertyDependencyList[upstreamProperty] = dependants;
                     }

                     // The first registration is kept, so repeated scans of a type add no
                     // duplicate dependents.
                     if (!dependants.ContainsKey(property.Name))
                     {
                        dependants[property.Name] = getter;
                     }


                  }
               }
            }
         }

         // now add validations to the PropertyBinding 
         if (validationInfoList != null)
         {
            // Sorted by PropertyValidationInfo's own comparison, which sets the order in which
            // ValidateProperty and Validate run the validations.
            validationInfoList.Sort();
            validations = validationInfoList.ToArray();
         }

         PropertyBindings[targetType] = validations;

         return validations;
      }

      /// <summary>
      /// A direct self-dependency is found by name; otherwise, if the type already has dependency
      /// entries, the walk below checks whether the new dependent already leads back to the
      /// upstream property.
      /// </summary>
      private static bool IsCircularDependency(Type targetType, string primaryProperty, string dependsOnProperty)
      {
         bool hasCircularDependency = false;

         if (string.CompareOrdinal(primaryProperty, dependsOnProperty) == 0)
         {
            hasCircularDependency = true;
         }
         else
         {
            if (DependentProperties.ContainsKey(targetType))
            {
               hasCircularDependency = IsCircularDependency(primaryProperty, dependsOnProperty,
                                                            DependentProperties[targetType]);
            }
         }
         return hasCircularDependency;
      }

      // This method should go recursively downstream to find any recursive dependencies
      private static bool IsCircularDependency(string primaryProperty, string dependsOnProperty,
                                               Dictionary<string, Dictionary<string, MethodInfo>> myDependencies)
      {
         // Walks depth-first through the dependents of dependsOnProperty and returns true as soon
         // as any path reaches primaryProperty.
         bool hasCircularDependency = false;

	      // A property depending on itself is a circular dependency
         if (string.CompareOrdinal(primaryProperty, dependsOnProperty) == 0)
         {
            hasCircularDependency = true;
         }
         else
         {
            if (myDependencies.ContainsKey(dependsOnProperty))
            {
               Dictionary<string, MethodInfo> dependents = myDependencies[dependsOnProperty];
               foreach (KeyValuePair<string, MethodInfo> entry in dependents)
               {
                  if (IsCircularDependency(primaryProperty, entry.Key, myDependencies))
                  {
                     hasCircularDependency = true;
                     break;
                  }
               }
            }
         }
         return hasCircularDependency;
      }

      /// <summary>
      /// Finds a method taking the four parameter types in args, public or not. Instance methods
      /// are looked up on the component's type; static ones on the ClassType named by the
      /// attribute. Returns null when no method matches. The return type is not checked here, and
      /// callers treat any result that is not a ValidationProblem as no problem.
      /// </summary>
      internal static MethodInfo GetValidationMethod(MethodBaseAttribute methodAttr, Type classType)
      {
         //Create array of method parameters
         Type[] args = new Type[] { typeof(ValidatingComponent), typeof(string), typeof(object), typeof(ValidationMethodAttribute) };

         BindingFlags methodInfoBindingFlags = BindingFlags.Instance;

         if (methodAttr.IsStaticMethod)
         {
            //if method is static, set the flags as static to retrieve the MethodInfo
            methodInfoBindingFlags = BindingFlags.Static;
            //Update the class type to the class specified by the attribute
            classType = methodAttr.ClassType;
         }

         methodInfoBindingFlags |= BindingFlags.Public | BindingFlags.NonPublic;

         //Create the MethodInfo by getting the method info
         return classType.GetMethod(methodAttr.MethodName, methodInfoBindingFlags,
                                    null, args, null);

      }
      #endregion
      #region validate
      /// <summary>Gets/sets whether validations are skipped while setting a single property.</summary>
      public bool SkipPropertyLevelValidation { get; set; }

      /// <summary>
      /// Validate for single property.  Used to validate as we are setting a property.  If a direct validate call is used (validate methods or entity.validate) then this is not used.
      /// </summary>
      /// <param name="propertyName"></param>
      /// <param name="value"></param>
      protected internal void ValidateForPropertySet(string propertyName, object value)
      {
         // When any error is found, throws ValidationException carrying the problems, before
         // PrePropertySet records the change.
         if (!SkipPropertyLevelValidation)
         {
            ValidationProblemList problemList = new ValidationProblemList();

            if (!ValidateProperty(propertyName, value, problemList))
            {
               throw new ValidationException(problemList);
            }
         }
         else
         {
            // Even when validation is skipped, the type is still scanned, so its DependsOn links
            // are in place for DependenciesPostPropertySet.
            AllPropertyValidationsFor(GetType());
         }
      }

      /// <summary>
      /// Runs, in sorted order, each cached validation whose name equals propertyName, preferring a
      /// compiled delegate over a reflective call. Found problems pass through OnValidationProblem,
      /// where they can be cancelled, and then ValidatingProperty fires. The result is
      /// problemList.HadNoErrors, so problems already in a list passed in also count.
      /// </summary>
      protected bool ValidateProperty(string propertyName, object value, ValidationProblemList problemList)
      {
         if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Validation))
         {
            Log.DebugFormat(LogCategory.Validation, "Validating property {0} for value {1}",
                            propertyName, value);
         }

		   Helpers.CheckForNullReference(propertyName, "propertyName");
         Helpers.CheckForNullReference(problemList, "problemList");

         Type t = GetType();
         PropertyValidationInfo[] allPropertyValidations = AllPropertyValidationsFor(t);
         if (allPropertyValidations != null)
         {
            foreach (PropertyValidationInfo validation in allPropertyValidations)
            {
               // if the propertyName passed to us is a match (must be string equal) then
               // do the validation for that attribute on the property
               if (validation.PropertyName == propertyName)
               {
                  ValidationMethodAttribute attribute = validation.ValidationAttribute;
                  ValidationProblem problem = null;
                  if (validation.ValidationDelegate != null)
                  {
                     problem = validation.ValidationDelegate(this, validation.PropertyName, value, attribute);
                  }
                  else
                  {
                     object[] args = new object[] { this, validation.PropertyName, value, validation.ValidationAttribute };
                     problem = validation.ValidationMethod.Invoke(this, args) as ValidationProblem;
                  }

                  if (problem != null)
                  {
                     OnValidationProblem(validation.PropertyName, value, problemList, problem);
                  }
               }
            }
         }

         OnValidatingProperty(propertyName, value, problemList);

         return problemList.HadNoErrors;
      }

      /// <summary>
      /// Throws ValidationException with the collected problems when the whole-object validation
      /// reports errors.
      /// </summary>
      public void Validate()
      {
         ValidationProblemList problemList = new ValidationProblemList();
         if (!Validate(problemList))
         {
            throw new ValidationException(problemList);
         }
      }
      /// <summary>
      /// Attribute validations run here only when SkipPropertyLevelValidation is true; otherwise
      /// each property was already checked when it was set. A property is checked when there is no
      /// DHO, the DHO is added, or the property is loaded, and its current value is read through
      /// the getter. The Validating event is raised in both cases.
      /// </summary>
      public virtual bool Validate(ValidationProblemList problemList)
      {
         if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.BusinessLogic))
         {
            Log.DebugFormat(LogCategory.BusinessLogic, "Validating {0} (from base method)", GetType().Name);
         }

         // Detailed validations (single-column)
         Helpers.CheckForNullReference(problemList, "problemList");

         //Only needed if do not set the property validations directly.
		   if (SkipPropertyLevelValidation)
         {
            Type t = GetType();
            PropertyValidationInfo[] allPropertyValidations = AllPropertyValidationsFor(t);
            if (allPropertyValidations != null)
            {
               // for each property, check for an attribute
               foreach (PropertyValidationInfo info in allPropertyValidations)
               {
                  //let primary key fields validate if new record.
                  if (this.DHO == null || this.DHO.IsAdded || this.DHO.IsPropertyLoaded(info.PropertyName))
                  {
                     // get the value of the property and invoke the validation delegate (or generic method call if no delegate is detected)
                     object value = info.Getter.Invoke(this, null);
                     ValidationMethodAttribute attribute = info.ValidationAttribute;
                     ValidationProblem problem = null;
                     if (info.ValidationDelegate != null)
                     {
                        problem = info.ValidationDelegate(this, info.PropertyName, value, attribute);
                     }
                     else
                     {
                        object[] args = new object[] { this, info.PropertyName, value, info.ValidationAttribute };
                        problem = info.ValidationMethod.Invoke(this, args) as ValidationProblem;
                     }

                     if (problem != null)
                     {
                        OnValidationProblem(info.PropertyName, value, problemList, problem);
                     }
                  }
               }
               // end foreach
            }
         }
         OnValidating(problemList);
         return problemList.HadNoErrors;
      }

      /// <summary>
      /// Explicit interface members forward to the protected implementations.
      /// </summary>
      PropertyBindingInfo IValidateable.PropertyBindingInfoFor(string propertyName)
      {
         return PropertyBindingInfoFor(this, propertyName);
      }

      bool IValidateable.ValidateProperty(string propertyName, object value, ValidationProblemList problemList)
      {
         return ValidateProperty(propertyName, value, problemList);
      }
      #endregion
      #region Merge
      /// <summary>
      /// Creates a clone of this object.  Derived classes provide the appropriate
      /// implementation.
      /// </summary>
      /// <returns>A replicated version of this</returns>
      public abstract object Clone();

      /// <summary>
      /// Defaults to the shared ClassLogger; derived types can supply their own logger.
      /// </summary>
      protected virtual Logger Log
      {
         [DebuggerStepThrough]
         get
         {
            return ClassLogger;
         }
      }

      /// <summary>  
      /// Gets/sets whether property change notifications are suppressed.
      /// </summary>
      protected internal bool BlockChangeEvents
      {
         [DebuggerStepThrough]
         get
         {
            return m_blockChangeEvents;
         }
         [DebuggerStepThrough]
         set
         {
            m_blockChangeEvents = value;
         }
      }

      /// <summary>
      /// While true, OnPropertyChanged returns without notifying or queuing.
      /// </summary>
      private bool m_blockChangeEvents;

      /// <summary>
      /// Any read creates an empty dictionary when none exists. IsModified still reports false for
      /// it because its count is zero.
      /// </summary>
      protected Dictionary<string, object> ChangeList
      {
         get
         {
            if (m_changeList == null)
            {
               m_changeList = new Dictionary<string, object>();
            }
            return m_changeList;
         }
     }


      #endregion

      #region Queuing Members

      /// <summary>
      /// Queuing is off until a subclass clears BlockQueuing.
      /// </summary>
      private bool m_blockQueuing = true;
      /// <summary>
      /// Pending notification names in arrival order; they may repeat, and an empty name stands for
      /// all properties.
      /// </summary>
      private List<string> m_changesQueue = new List<string>();
      /// <summary>
      /// Empty while no property-scoped queue is open; otherwise the property whose post closes the
      /// queue.
      /// </summary>
      private string m_queuingProperty = string.Empty;
      /// <summary>
      /// Nesting depth of open queue levels; QueuingChangeRequest is true while it is above zero.
      /// </summary>
      private int m_queuing;
      protected bool QueuingChangeRequest
      {
         [DebuggerStepThrough]
         get { return (m_queuing > 0); }
      }

      public bool BlockQueuing
      {
         [DebuggerStepThrough]
         get { return m_blockQueuing; }
         [DebuggerStepThrough]
         set { m_blockQueuing = value; }
      }
      #endregion

      #region DHO Member

      /// <summary>
      /// Returns null in the base class and ignores sets. While it is null,
      /// RemovePropertyFromChangeList leaves status alone and Validate checks every property.
      /// </summary>
      protected internal virtual EntityDHO DHO
      {
	      get { return null; }
	      set {}
      }

      #endregion

      #region Merging
      /// <summary>
      /// Throws for every call, whatever the arguments, unless a subclass overrides it.
      /// </summary>
      public virtual void Merge(object fromDisk, bool throwIfMergeRequired)
      {
         throw new Exception("Must override the Merge method to implement merging: " + GetType().ToString());
      }

		/// <summary>
		/// Empty hook that derived classes can override.
		/// </summary>
		public virtual void PerformSpecialMerging(object fromDisk, bool throwIfMergeRequired)
		{
		}

      #endregion
   }
}
