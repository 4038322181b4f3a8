using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Security.Permissions;
using System.Windows.Forms;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic;

namespace Sage.DALRONO.RALNONO.Framework.UI.Binding
{
    /// <summary>
    /// Handles connecting controls to boundObjects one and only one.
    /// </summary>
    internal class EntityPropertyManager
    {
        /// <summary>
        /// all the controls and their associated bindings.
        /// </summary>
        private Dictionary<string, List<ControlBinding>> m_controlDictionary = new Dictionary<string, List<ControlBinding>>();
        /// <summary>
        /// the object we are bound to (if the CurrencyManager is not null, then this will point to the current object in the CurrencyManager.
        /// </summary>
        private ValidatingComponent m_boundObject;
        /// <summary>
        /// the CurrencyManager that we are listening to (if any).
        /// </summary>
        private System.Windows.Forms.CurrencyManager m_currencyManager;
        /// <summary>
        /// the BindingAgent coordianting all this. It will tell us when to update stuff.
        /// </summary>
        private BindingAgent m_bindingAgent;

        /// <summary>
        /// This a list of propertyNames for properties that have changed and need to get updated.
        /// It gets used when the BindingAgent is in QueuingPropertyChanges mode.
        /// </summary>
        private List<string> m_changeQueue = new List<string>();
        /// <summary>
        /// use this flag to indicate whether we are pulling values from the boundObject.  When we are doing this
        /// we don't want to add to the queue of property changes, this will cause an infinite loop.
        /// </summary>
        private Boolean m_pullingValue = false;
        /// <summary>
        /// Initializes a new instance of the EntityPropertyManager class. If the boundObject is a CurrencyManager,
        /// then the consturcution will listen to CurrencyManager changes and update the currently bound object.
        /// </summary>
        /// <param name="boundObject">The object to bind to.</param>
        /// <param name="bindingAgent">the BindingAgent for this.</param>
        public EntityPropertyManager(object boundObject, BindingAgent bindingAgent)
        {
            this.m_bindingAgent = bindingAgent;
            this.DataSource = boundObject;
        }
        /// <summary>
        /// The object we have bound to (i.e. what got passed in to the construction).
        /// </summary>
        public ValidatingComponent BoundObject
        {
            get { return m_boundObject; }
        }
        /// <summary>
        /// the object binding agent that this is associated with.
        /// </summary>
        public BindingAgent BindingAgent
        {
            get { return m_bindingAgent; }
        }
        /// <summary>
        /// The object being managed. If the DataSource was a CurrencyManager, then this is the current entity
        /// in the CurrencyManager.  If it wasn't, then this is the same thing as <see cref="BoundObject"/>.
        /// </summary>
        public ValidatingComponent CurrentObject
        {
            get
            {
                if (m_currencyManager != null)
                    return (ValidatingComponent)m_currencyManager.Current;

                return m_boundObject;
            }
        }

        /// <summary>
        /// The object used as the data source. This property can be set or set to read without regard to whether it was passed into the constructor,
        /// or whether it was a CurrencyManager.  Setting this the second time will cause all changes in the first object to be ignored, and changes to the
        /// second object that was set to be passed to the controls.
        /// </summary>
        public object DataSource
        {
            get
            {
                if (m_currencyManager != null)
                    return m_currencyManager;

                return m_boundObject;
            }

            set
            {
                if (m_currencyManager != null)
                {
                    m_currencyManager.CurrentChanged -= new EventHandler(CurrencyManagerCurrentChangedHandler);
                    m_currencyManager = null;
                }

                if (value is System.Windows.Forms.CurrencyManager)
                {
                    m_currencyManager = (System.Windows.Forms.CurrencyManager)value;
                    m_currencyManager.CurrentChanged += new EventHandler(CurrencyManagerCurrentChangedHandler);
                    ListenForEventsFromNewObject((ValidatingComponent)m_currencyManager.Current);
                }
                else
                {
                    ListenForEventsFromNewObject((ValidatingComponent)value);
                }
            }
        }

        /// <summary>
        /// Call this to stop listening to events from the boundObject.
        /// </summary>
        public void Detach()
        {
            
            foreach (KeyValuePair<string, List<ControlBinding>> anPair in m_controlDictionary)
            {
                foreach (ControlBinding binding in anPair.Value)
                {
                    binding.Detach();
                }
            }
            m_controlDictionary.Clear();

            if (m_currencyManager != null)
            {
                m_currencyManager.CurrentChanged -= new EventHandler(CurrencyManagerCurrentChangedHandler);
                m_currencyManager = null;
            }
            ListenForEventsFromNewObject(null);
        }
        /// <summary>
        /// Call this on the new EntityPropertyManager to replace the oldBoundObject.
        /// </summary>
        /// <param name="oldBoundObject"></param>
        /// <param name="newBoundObject"></param>
        public void ReplaceBoundObject(ValidatingComponent oldBoundObject, ValidatingComponent newBoundObject)
        {
            if (DataSource == oldBoundObject)
                ListenForEventsFromNewObject(newBoundObject);
        }
        /// <summary>
        /// Removes all the bindings for a particular control.
        /// </summary>
        /// <param name="ctrl">the control to remove</param>
        /// <param name="propertyName">propertyName to remove</param>
        public void RemoveControl(object ctrl, string propertyName)
        {
            foreach (KeyValuePair<string, List<ControlBinding>> pair in m_controlDictionary)
            {
                List<ControlBinding> list = pair.Value;
                List<ControlBinding> removeList = list.FindAll(
                    delegate(ControlBinding binding)
                    {
                        return Object.ReferenceEquals(binding.Control, ctrl);
                    }
                    );
                foreach (ControlBinding obj in removeList)
                {
                    obj.Detach();
                    pair.Value.Remove(obj);
                }
            }
        }
        /// <summary>
        /// Removes all the bindings for a particular control.
        /// </summary>
        /// <param name="ctrl">the control to remove</param>
        /// <param name="ctrlProperty">the control property to remove.</param>
        /// <param name="propertyName">propertyName to remove</param>
        public void RemoveControl(object ctrl, string ctrlProperty, string propertyName)
        {
            foreach (KeyValuePair<string, List<ControlBinding>> pair in m_controlDictionary)
            {
                List<ControlBinding> list = pair.Value;
                List<ControlBinding> removeList = list.FindAll(
                    delegate(ControlBinding binding)
                    {
                        return Object.ReferenceEquals(binding.Control, ctrl) && (ctrlProperty == null || binding.ControlPropertyName == ctrlProperty);
                    }
                    );
                foreach (ControlBinding obj in removeList)
                {
                    obj.Detach();
                    pair.Value.Remove(obj);
                }
            }
        }


        /// <summary>
        /// Pulls values from the boundObject and sets them on all the properties. Call this to initialize
        /// controls that are already connected to a property bag when the object is loaded.
        /// </summary>
        public void PullValuesFromBoundObject()
        {
            foreach (KeyValuePair<string, List<ControlBinding>> anPair in m_controlDictionary)
            {
                foreach (ControlBinding binding in anPair.Value)
                {
                    binding.PullValueFromBoundObject();
                }
            }
        }
        /// <summary>
        /// Implementation of the standard <see cref="object.ToString"/> method.
        /// </summary>
        /// <returns>the name of the type and the name of the type on which it is bound.</returns>
        override public string ToString()
        {
            return String.Format("{0} on a {1}", GetType().Name, m_boundObject.GetType().Name);
        }

        /// <summary>
        /// This forces all the controls to be re-validated.  This is used by BindingAgent to revalidate all the controls.
        /// </summary>
        public void ValidateAllControls()
        {
            foreach (KeyValuePair<string, List<ControlBinding>> anPair in m_controlDictionary)
            {
                foreach (ControlBinding binding in anPair.Value)
                {
                    binding.ValidateControl();
                }
            }
        }

        /// <summary>
        /// This method is called to set the value of each control to the appropriate entity.  This
        /// should do the same thing as setting the values as if they were typed in the screen and then
        /// navigating away and back, but without the gyrations.
        /// It is only called on the user's command as it could be dangerous.
        /// It makes sure the last input into a control, valid or not, gets committed.
        /// </summary>
        public void PushDataFromAllControls()
        {
            foreach (KeyValuePair<string, List<ControlBinding>> anPair in m_controlDictionary)
            {
                foreach  (ControlBinding binding in anPair.Value)
                {
                    binding.PushValueToBoundObject(binding.Control);
                }
            }
        }

        /// <summary>
        /// Validates and pushes all ControlBindings attached to this control.
        /// </summary>
        /// <param name="control">The control to validate and push.</param>
        /// <returns>true if all controls have been validated.</returns>
        public bool ValidateAndPushForControl(Control control)
        {
            foreach (KeyValuePair<string, List<ControlBinding>> anPair in m_controlDictionary)
            {
                foreach (ControlBinding binding in anPair.Value)
                {
                    if (binding.Control == control)
                    {
                        if (!binding.ValidateAndPush(control))
                            return false;
                    }
                }
            }
            return true; // we validated all of the controls.
        }

        /// <summary>
        /// called by the <see cref="BindingAgent"/>, this causes all the changed properties to be pulled from the
        /// underlying object.
        /// </summary>
        public void PullValueForQueuedChanges()
        {
            if (m_pullingValue)
                return; // stop recursion.

            m_pullingValue = true;
            foreach (string propertyName in m_changeQueue)
            {
                PullValueFromBoundObject(propertyName);
            }
            m_changeQueue.Clear();
            m_pullingValue = false;
        }

        /// <summary>
        /// Sets the ControlBinding's value to the bound object property.
        /// </summary>
        /// <param name="controlBinding">The ControlBinding in question.</param>
        protected virtual void UpdateUI(ControlBinding controlBinding)
        {
            controlBinding.PullValueFromBoundObject();
        }

        /// <summary>
        /// pulls the value of the property whose name is propertyName.
        /// </summary>
        /// <param name="propertyName">the propertyName to pull values for.</param>
        private void PullValueFromBoundObject(string propertyName)
        {
            if (m_controlDictionary.ContainsKey(propertyName))
            {
                List<ControlBinding> boundPropertiesForProperty = m_controlDictionary[propertyName];

                // find and update all the properties bound to this property
                foreach (ControlBinding aBinding in boundPropertiesForProperty)
                {
                    aBinding.PullValueFromBoundObject();
                }
            }
        }

        /// <summary>
        /// this handles the currency manager's current item changing by switching bound objects
        /// to be the current object in the CurrencyManager.
        /// </summary>
        /// <param name="sender">the CurrencyManager that changed.</param>
        /// <param name="e">event args, unused.</param>
        private void CurrencyManagerCurrentChangedHandler(object sender, EventArgs e)
        {
            ListenForEventsFromNewObject((ValidatingComponent)m_currencyManager.Current);
            PullValuesFromBoundObject();
        }

        /// <summary>
        /// Handles the switch if a new bound object comes in. This removes the listeners for the old object,
        /// and adds listeners on the new one.
        /// </summary>
        /// <param name="newObject">the object to listen to.</param>
        private void ListenForEventsFromNewObject(ValidatingComponent newObject)
        {
            if (m_boundObject != null)
            {
                m_boundObject.PropertyChanged -= new PropertyChangedEventHandler(PropertyChangedHandler);
                m_boundObject.BeginQueueMode -= new EventHandler(BeginQueueModeHandler);
                m_boundObject.EndQueueMode -= new EventHandler(EndQueueModeHandler);
                m_boundObject.BatchPropertyChange -= new BatchPropertyChangeEventHandler(BatchPropertyChangeHandler);
            }
            m_boundObject = newObject;

            if (m_boundObject != null)
            {
                m_boundObject.PropertyChanged += new PropertyChangedEventHandler(PropertyChangedHandler);
                m_boundObject.BeginQueueMode += new EventHandler(BeginQueueModeHandler);
                m_boundObject.EndQueueMode += new EventHandler(EndQueueModeHandler);
                m_boundObject.BatchPropertyChange += new BatchPropertyChangeEventHandler(BatchPropertyChangeHandler);
            }
        }
        /// <summary>
        /// Called when the value of a property changes in the boundObject, this changes the value that is shown in the control.
        /// This might be immediate, or it might be queued, depending on the state of the <see cref="BindingAgent.QueuingPropertyChanges"/> flags.
        /// </summary>
        /// <param name="sender">the object that changed.</param>
        /// <param name="args">contains the PropertyName that was changed.</param>
        protected void PropertyChangedHandler(object sender, PropertyChangedEventArgs args)
        {
            if (m_bindingAgent.IsBindingSuspended)
                return;

            if (args.PropertyName == null || args.PropertyName.Length == 0)
            {
                PullValuesFromBoundObject();
                return;
            }

            if (m_bindingAgent.QueuingPropertyChanges && !m_pullingValue)
            {
                if (!m_changeQueue.Contains(args.PropertyName))
                    m_changeQueue.Add(args.PropertyName);
            }
            else
                PullValueFromBoundObject(args.PropertyName);
        }
        /// <summary>
        /// Called when the object tells us to begin queuing changes. Basically this passes the buck to the DataBindAgent so all the EntityPropertyManagers get updated.
        /// </summary>
        /// <param name="sender">the ValidatingComponent sending the event.</param>
        /// <param name="args">empty event args, can be ignored.</param>
        protected void BeginQueueModeHandler(object sender, EventArgs args)
        {
            if (!m_bindingAgent.IsBindingSuspended)
            {
                m_bindingAgent.BeginQueueMode();
            }
        }

        /// <summary>
        /// Called when the ValidatingComponent is done changing stuff, this causes all the changed properties to be pulled from this object.
        /// </summary>
        /// <param name="sender">the Object whose values changed.</param>
        /// <param name="args">valid args, can be ignored.</param>
        protected void EndQueueModeHandler(object sender, EventArgs args)
        {
            if (!m_bindingAgent.IsBindingSuspended)
            {
                m_bindingAgent.EndQueueMode();
            }
        }

        /// <summary>
        /// Called when the boundObject alerts us it is about to change alot of property values in a batch.
        /// </summary>
        /// <param name="sender">the object that changed</param>
        /// <param name="args">unused.</param>
        protected void BatchPropertyChangeHandler(object sender, BatchPropertyChangeEventArgs args)
        {
            foreach (string propertyName in args.ChangedPropertyList)
            {
                PropertyChangedHandler(sender, new PropertyChangedEventArgs(propertyName));
            }
        }

        /// <summary>
        /// Call to add a control binding for a specific property of an object.
        /// </summary>
        /// <param name="controlBinding">The binding between a control a boundObject and a property.</param>
        public void AddControlBinding(ControlBinding controlBinding)
        {
            List<ControlBinding> bindings = null;
            if (m_controlDictionary.ContainsKey(controlBinding.BoundObjectPropertyName))
            {
                bindings = m_controlDictionary[controlBinding.BoundObjectPropertyName];
            }
            else
            {
                bindings = new List<ControlBinding>();
                m_controlDictionary[controlBinding.BoundObjectPropertyName] = bindings;
            }
            bool exists = bindings.Exists(delegate(ControlBinding binding)
            {
                return Object.ReferenceEquals(binding.Control, controlBinding.Control)
                    && (controlBinding.ControlPropertyName == null || binding.ControlPropertyName == controlBinding.ControlPropertyName);
            }
            );
            if (!exists)
            {
                ControlBinding siblingBinding = null;
                if (bindings.Count > 0)
                    siblingBinding = bindings[0];
                controlBinding.SetUpMethodPointers(siblingBinding);
                controlBinding.Controller = this.BindingAgent;
                controlBinding.PropertyManager = this;
                // Hook up control to underlying data object
                bindings.Add(controlBinding);
                controlBinding.SetInitialControlProperties();
            }

            UpdateUI(controlBinding);
        }

        /// <summary>
        /// Returns a collection of ControlBinding objects containing associations for a specific property
        /// </summary>
        /// <param name="propertyName">The property to filter for</param>
        /// <returns>Collection of bindings</returns>
        public List<ControlBinding> GetBindingsForProperty(string propertyName)
        {
            List<ControlBinding> retVal = new List<ControlBinding>();
            if (m_controlDictionary.ContainsKey(propertyName))
                retVal.AddRange(m_controlDictionary[propertyName]);
            return retVal;
        }
    }
    class EntityPropertyManager2 : EntityPropertyManager
    {
        public EntityPropertyManager2(object boundObject, BindingAgent bindingAgent) : base(boundObject, bindingAgent)
        {
        }

        protected override void UpdateUI(ControlBinding controlBinding)
        {
            if ((BindingAgent as BindingAgent2).IsFormShown)
            {
                PullValuesFromBoundObject();
            }
        }
    }
}
