using System;
using System.Reflection;
using System.Diagnostics;
using System.Collections;

namespace Sage.DALRONO.RALNONO.Framework.Common
{
	/// <summary>
	/// The SafeDelegate class is used to make delegates that are immune to dangling
	/// references to methods on reference-counted objects.  You wrap the 
	/// delegate with a SafeDelegate class and, when you need to invoke the delegate,
	/// use the SafeDelegate class's InvokeSafe method instead of invoking the real
	/// delegate.  The SafeDelegate class uses WeakRefrence to the delegate and its
	/// methods instead of raw references.  For the purpose of object Lifetime Management
	/// the SafeDelegate class considers references made via WeakRefrence as not having
	/// any mondetary value (i.e. the references are never followed during the Lifetime 
	/// Management process).  This means that it is immaterial whether or not the 
	/// delegate or its method target have references to other objects.  It means 
	/// that in order for the SafeDelegate not to be ignored, it needs to be within 
	/// the reference trace of some object marked as REACHABLE.  If you follow this
	/// rule, your callbacks will be called exactly as desired and you will not have
	/// to worry about Remove events.
	/// </summary>
	public class SafeDelegate
	{
		#region Constructors

		/// <summary>
		/// Creates a safe delegate containing the given delegate.  Use the static
		/// Combine methods to add further delegates to the safe delegate.
		/// </summary>

		public SafeDelegate( System.Delegate realDelegate ) : this( realDelegate, null, new Hashtable() )
		{
			m_delegateHash.Add( this, 1 );
		}

		private SafeDelegate( System.Delegate realDelegate, SafeDelegate previous, Hashtable delegateHash )
		{
			if( realDelegate.Target == null )
			{
				m_isStaticMethod = true;
			}
			else
			{
				m_weakReference = new WeakReference( realDelegate.Target );
			}

			m_method = realDelegate.Method;

			m_previous = previous;

			m_delegateHash = delegateHash;
		}

		#endregion

		#region Private Isntance Variables

		private WeakReference m_weakReference;
		private bool m_isStaticMethod;
		private MethodInfo m_method;
		private SafeDelegate m_previous;
		private Hashtable m_delegateHash;

		#endregion

		#region Private Methods

		/// <summary>
		/// Combines this safe delegate with the passed in delegate
		/// </summary>
		/// <param name="realDelegate">A delegate to be added</param>
		/// <returns>The combined delegate</returns>
		private SafeDelegate Combine( System.Delegate realDelegate )
		{
			SafeDelegate safeDelegate = new SafeDelegate( realDelegate, this, m_delegateHash );

			AddToHash( safeDelegate );

			return safeDelegate;
		}

		/// <summary>
		/// Combines this safe delegate with the passed in delegate
		/// </summary>
		/// <param name="realDelegate">A delegate to be added</param>
		/// <returns>The combined delegate</returns>
		private SafeDelegate CombineUnique( System.Delegate realDelegate )
		{
			SafeDelegate safeDelegate = new SafeDelegate( realDelegate, this, m_delegateHash );

			if ( !m_delegateHash.ContainsKey( safeDelegate ) )
			{
				AddToHash( safeDelegate );
				return safeDelegate;
			}
			else
			{
				return this;
			}
		}

		/// <summary>
		/// Maintains a list of sub delegates in the order in which they where added
		/// to create a delegate chain
		/// </summary>
		/// <param name="safeDelegate">The SafeDelegate to be added to the chain</param>
		private void AddToHash( SafeDelegate safeDelegate )
		{
			if ( !m_delegateHash.ContainsKey( safeDelegate ) )
			{
				m_delegateHash.Add( safeDelegate, 1 );
			}
			else
			{
				int refCount = ( int )m_delegateHash[safeDelegate];
				refCount++;
				m_delegateHash[safeDelegate] = refCount;
			}

		}

		/// <summary>
		/// Adjusts the reference count of delegate sublasses for removal
		/// </summary>
		/// <param name="safeDelegate">The subclass to remove</param>
		public void RemoveHash( SafeDelegate safeDelegate )
		{
			int refCount = ( int )m_delegateHash[safeDelegate];
			refCount--;

			if ( 0 >= refCount )
			{
				m_delegateHash.Remove( safeDelegate );
			}
			else
			{
				m_delegateHash[safeDelegate] = refCount;
			}
		}

		/// <summary>
		/// Removes a delegate from the SafeDelegate
		/// </summary>
		/// <param name="realDelegate">The delegate to remove</param>
		/// <returns>The resulting SafeDelegate</returns>
		private SafeDelegate Remove( System.Delegate realDelegate )
		{
			if ( m_isStaticMethod || m_weakReference.Target == realDelegate.Target )
			{
				if ( m_method == realDelegate.Method )
				{
					RemoveHash( this );
					return m_previous;
				}
			}

			SafeDelegate previousDelegate = this.m_previous;
			SafeDelegate currentDelegate = this;

			while ( previousDelegate != null )
			{
				if ( previousDelegate.m_isStaticMethod || previousDelegate.m_weakReference.Target == realDelegate.Target )
				{
					if ( previousDelegate.m_method == realDelegate.Method )
					{
						// Found it
						RemoveHash( previousDelegate );

						// Skip this one
						currentDelegate.m_previous = previousDelegate.m_previous;
						break;
					}
				}

				currentDelegate = previousDelegate;
				previousDelegate = previousDelegate.m_previous;
			}
			return this;
		}

		#endregion

		#region Public methods

		/// <summary>
		/// Invokes the safe delegate without swallowing exceptions, so that any
		/// exception thrown by a target is passed on to the caller.
		/// This allows me to find bugs early on in the development cycle.
		/// </summary>
		/// <param name="args">Arguments to be passed to the target delegate</param>
		public void Invoke( params System.Object[] args )
		{
			// Debug mode, does not swallow exceptions
			SafeDelegate p = this;

			while ( p != null )
			{
				try
				{
					if ( p.m_isStaticMethod )
					{
						p.m_method.Invoke( null, args );
					}
					else if ( p.m_weakReference.Target != null )
					{
						p.m_method.Invoke( p.m_weakReference.Target, args );
					}

					p = p.m_previous;
				}
				catch ( System.Exception e )
				{
					e.ToString();
					throw;
				}
			}
		}

		/// <summary>
		/// Invokes the safe delegate, skipping targets that have been collected.
		/// Any exception thrown by a target is passed on to the caller.
		/// </summary>
		/// <param name="args">Arguments to be passed to the target delegate</param>
		public void InvokeSafe( params System.Object[] args )
		{
			SafeDelegate p = this;

			while ( p != null )
			{
				try
				{
					if ( p.m_isStaticMethod )
					{
						p.m_method.Invoke( null, args );
					}
					else if ( p.m_weakReference.Target != null )
					{
						p.m_method.Invoke( p.m_weakReference.Target, args );
					}

					p = p.m_previous;
				}
				catch ( System.Exception e )
				{
					e.ToString();
					throw;
				}
			}
		}

		#endregion

		#region Object Overrides

		/// <summary>
		/// Default GetHashCode
		/// </summary>
		/// <returns>The hash code for this instance</returns>
		public override int GetHashCode()
		{
			int hashCode = 0;

			if ( null != m_weakReference && null != m_weakReference.Target )
			{
				hashCode += m_weakReference.Target.GetHashCode();
			}

			hashCode ^= m_method.GetHashCode();

			return hashCode;
		}

		/// <summary>
		/// Default Equals
		/// </summary>
		/// <param name="obj">The object to compare with this object for equality</param>
		/// <returns>True if the objects are equal</returns>
		public override bool Equals( object obj )
		{
			SafeDelegate delega = obj as SafeDelegate;
			if ( delega == null )
			{
				return false;
			}

			if ( delega.m_method != m_method ||
				delega.m_isStaticMethod != m_isStaticMethod )
			{
				return false;
			}

			if ( delega.m_isStaticMethod && m_isStaticMethod )
			{
				return true;
			}

			if ( delega.m_weakReference.Target == m_weakReference.Target )
			{
				return true;
			}

			return false;
		}



		#endregion

		#region Static Methods

		/// <summary>
		/// Adds the passed in delegate to the safeDelegate, replacing the instance
		/// variables with the newly formed delegate chain.  If the original delegate
		/// was null, a delegate was created and returned.
		/// </summary>
		/// <param name="safeDelegate">The base delegate</param>
		/// <param name="realDelegate">The delegate being added to the base delegate</param>
		/// <returns>The base delegate combined with the passed in delegate</returns>
		public static SafeDelegate Combine( SafeDelegate safeDelegate, Delegate realDelegate )
		{
			if ( null == realDelegate )
			{
				return null;
			}

			if ( null != safeDelegate )
			{
				return safeDelegate.Combine( realDelegate );
			}
			else
			{
				return new SafeDelegate( realDelegate );
			}
		}

		/// <summary>
		/// Adds the passed in delegate to the safeDelegate if the delegate is not in
		/// the list of delegates already, replacing the instance
		/// variables with the newly formed delegate chain.  If the original delegate
		/// was null, a delegate was created and returned.
		/// </summary>
		/// <param name="safeDelegate">The base delegate</param>
		/// <param name="realDelegate">The delegate being added to the base delegate</param>
		/// <returns>The base delegate combined with the passed in delegate</returns>
		public static SafeDelegate CombineUnique( SafeDelegate safeDelegate, Delegate realDelegate )
		{
			if ( null == realDelegate )
			{
				return null;
			}

			if ( null != safeDelegate )
			{
				return safeDelegate.CombineUnique( realDelegate );
			}
			else
			{
				return new SafeDelegate( realDelegate );
			}
		}

		/// <summary>
		/// Removes the passed in delegate from the passed in safe delegate.
		/// </summary>
		/// <param name="safeDelegate">The base SafeDelegate</param>
		/// <param name="realDelegate">The delegate to be removed</param>
		/// <returns>The base SafeDelegate with the passed in delegate removed</returns>
		public static SafeDelegate Remove( SafeDelegate safeDelegate, Delegate realDelegate )
		{
			if ( null == realDelegate || null == safeDelegate )
			{
				return null;
			}

			return safeDelegate.Remove( realDelegate );
		}

		#endregion
	}
}
