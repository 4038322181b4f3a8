#region using directives

using System;
using System.Collections.Generic;
using System.Windows.Forms;

using Sage.DALRONO.RALNONO.Framework.Common.Collections;
using Sage.DALRONO.RALNONO.Framework.DataTypes;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic;

#endregion

namespace Sage.DALRONO.RALNONO.Framework.UI.Binding
{
	/// <summary>
	/// Binds the controls of a form to the properties of business objects.
	/// </summary>
	public class BindingAgent
	{
        #region Member variables
        #region Events 
        /// <summary>
        /// This event will be fired when a validation producers a failure result.
        /// </summary>
        public event BindingValidationFailureHandler ValidationFailure;

        /// <summary>
        /// This delegate is used to call the delegates associated with the validation failure.
        /// </summary>
        /// <param name="binding">Control binding</param>
        /// <param name="validation">Validation problem</param>
        /// <returns>true if the caller should persist the value, false otherwise.</returns>
        internal bool OnValidationFailure(ControlBinding binding, ValidationProblem validation)
        {
            if (this.ValidationFailure != null)
            {
                BindingValidationFailureEventArgs args = new BindingValidationFailureEventArgs(binding, validation);

                this.ValidationFailure(binding.Control, args);
                return args.Result;
            }

            return false;
        }

        /// <summary>
        /// This event will be fired when a validation succeeds.
        /// </summary>
        public event BindingValidationSuccessHandler ValidationSuccess;

        /// <summary>
        /// This function calls the delegates associated with the validation success.
        /// </summary>
        /// <param name="binding">Control binding</param>
        internal void OnValidationSuccess(ControlBinding binding)
        {
            if (this.ValidationSuccess != null)
            {
                this.ValidationSuccess(binding.Control, new BindingValidationSuccessEventArgs(binding));
            }
        }

        /// <summary>
        /// Fired after setting a boundObject/property back to a control when
        /// queuing is enabled via BeginQueueMode.
        /// </summary>
        /// <remarks>This only fires once after the <see cref="EndQueueMode"/> is called and not
        ///          for the individual property changes.</remarks>
        public event EventHandler QueueModeEnds;
        #endregion

        #region Data
        List<EntityPropertyManager> m_managers = new List<EntityPropertyManager>();

        Form m_form;
        BindingAgentControlActions m_actionsForEachControl = BindingAgentControlActions.Validate | BindingAgentControlActions.PushData;
        bool m_setPropertyEvenIfInvalid = false;
        bool m_bindingSetsControlProperties = true;
        bool m_isBindingSuspended = false;
        int m_queuing = 0;
        #endregion
        #endregion

        #region Properties

        /// <summary>
        /// Returns the Form associated with the binding agent.
        /// </summary>
        public Form Form
        {
            get { return this.m_form; }
        }

        /// <summary>
        /// Returns list of Entity/Property managers. *Debug Only*
        /// </summary>
        internal List<EntityPropertyManager> Managers
        {
            get { return this.m_managers; }
        }

        /// <summary>
        /// Indicate if binding is temporarily suspended.
        /// </summary>
        public bool IsBindingSuspended
        {
            get { return this.m_isBindingSuspended; }
        }

        /// <summary>
        /// Determine if binding sets controls properties (write direction of binding).
        /// </summary>
        public bool BindingSetsControlProperties
        {
            get { return this.m_bindingSetsControlProperties; }
            set { this.m_bindingSetsControlProperties = value; }
        }

        /// <summary>
        /// Indicate how the control should be actioned for each for PushData and/or Validate events.
        /// </summary>
        public BindingAgentControlActions ActionsForEachControl
        {
            get { return this.m_actionsForEachControl; }
            set { this.m_actionsForEachControl = value; }
        }

        /// <summary>
        /// Set the property value (for boundObject/property) even if it has an invalid validation result.
        /// </summary>
        public bool SetPropertyEvenIfInvalid
        {
            get { return this.m_setPropertyEvenIfInvalid; }
            set { this.m_setPropertyEvenIfInvalid = value; }
        }

        /// <summary>
        /// Determine if the agent is in the "Queue" mode where setting
        /// boundObject/property is delayered until the stack of BeginQueueMode/EndQueueMode
        /// returns to zero.
        /// </summary>
        public bool QueuingPropertyChanges
        {
            get { return this.m_queuing > 0; }
        }
        #endregion

        #region Constructor

        /// <summary>
        /// Create a BindingAgent for a form.
        /// </summary>
        /// <param name="forForm">Form that the binding agent is controlling bindings for.</param>
        public BindingAgent(Form forForm)
        {
            m_form = forForm;

            m_form.FormClosed += new FormClosedEventHandler(FormClosedHandler);
        }
        #endregion

        #region Methods
        /// <summary>
        /// Add control mapping to a ValidatingComponent.
        /// </summary>
        /// <param name="ctrl">Control to bind to</param>
        /// <param name="ctrlProperty">Property of control, null for the default property</param>
        /// <param name="boundObject">ValidatingComponent (e.g. Entity)</param>
        /// <param name="propertyName">Property of the object we are boundObject to</param>
        /// <returns>An instance of a control binding</returns>
        public ControlBinding AddControlMapping(object ctrl, string ctrlProperty, ValidatingComponent boundObject, string propertyName)
        {
            ControlBinding binding = new ControlBinding(ctrl, ctrlProperty, boundObject.GetType(), propertyName);

            AddControlMapping(boundObject, binding);

            return binding;
        }

        /// <summary>
        /// Add control bindings to a ValidatingComponent.
        /// </summary>
        /// <param name="ctrl">Control to bind to</param>
        /// <param name="ctrlProperty">Property of control, null for the default property</param>
        /// <param name="boundObject">ValidatingComponent (Entity)</param>
        /// <param name="propertyName">Property of the object we are boundObject to</param>
        /// <param name="actionEvent">When to actionAllControls</param>
        /// <param name="convertForControl">Convert value for control method Delegate</param>
        /// <returns>An instance of a control binding</returns>
        public ControlBinding AddControlMapping(object ctrl, string ctrlProperty, ValidatingComponent boundObject, string propertyName, 
            ValidateAndPushEvent actionEvent, ConvertForControlHandler convertForControl)
        {
            ControlBinding binding = new ControlBinding(ctrl, ctrlProperty, boundObject.GetType(), propertyName, actionEvent);
            binding.ConvertForControlDelegate = convertForControl;

            AddControlMapping(boundObject, binding);

            return binding;
        }

        /// <summary>
        /// Add control mapping to a ValidatingComponent.
        /// </summary>
        /// <param name="ctrl">Control to bind to</param>
        /// <param name="ctrlProperty">Property of control, null for the default property</param>
        /// <param name="boundObject">ValidatingComponent (Entity)</param>
        /// <param name="propertyName">Property of the object we are boundObject to</param>
        /// <param name="actionEvent">When to validate</param>
        /// <returns>An instance of a control binding</returns>
        public ControlBinding AddControlMapping(object ctrl, string ctrlProperty, ValidatingComponent boundObject, string propertyName, ValidateAndPushEvent actionEvent)
        {
            ControlBinding binding = new ControlBinding(ctrl, ctrlProperty, boundObject.GetType(), propertyName, actionEvent);

            AddControlMapping(boundObject, binding);

            return binding;
        }

        /// <summary>
        /// Add control bindings to a ValidatingComponent.
        /// </summary>
        /// <param name="ctrl">Control to bind to</param>
        /// <param name="ctrlProperty">Property of control, null for the default property</param>
        /// <param name="boundObject">ValidatingComponent (Entity)</param>
        /// <param name="propertyName">Property of the object we are boundObject to</param>
        /// <param name="actionEvent">When to actionAllControls</param>
        /// <param name="convertForControl">Convert value for control method Delegate</param>
        /// <param name="convertBoundObj">Convert control value for boundObject method Delegate</param>
        /// <returns>An instance of a control binding</returns>
        public ControlBinding AddControlMapping(object ctrl, string ctrlProperty, ValidatingComponent boundObject, string propertyName, 
            ValidateAndPushEvent actionEvent, ConvertForControlHandler convertForControl, ConvertForBoundObjectHandler convertBoundObj)
        {
            ControlBinding binding = new ControlBinding(ctrl, ctrlProperty, boundObject.GetType(), propertyName, actionEvent);
            binding.ConvertForControlDelegate = convertForControl;
            binding.ConvertForBoundObjectDelegate = convertBoundObj;

            AddControlMapping(boundObject, binding);

            return binding;
        }

        /// <summary>
        /// Add control mapping to a CurrencyManager.
        /// </summary>
        /// <param name="ctrl">Control to bind to</param>
        /// <param name="ctrlProperty">Property of control, null for the default property</param>
        /// <param name="currencyManager">CurrencyManager bound to the control, e.g. from CreateCurrencyManager</param>
        /// <param name="boundObjectType">Type of the object the CurrencyManager is pointing to</param>
        /// <param name="propertyName">Property of the object we are boundObject to</param>
        /// <param name="actionEvent">When to validate</param>
        /// <returns>An instance of a control binding</returns>
        public ControlBinding AddControlMapping(object ctrl, string ctrlProperty, CurrencyManager currencyManager, Type boundObjectType, string propertyName, ValidateAndPushEvent actionEvent)
        {
            ControlBinding binding = new ControlBinding(ctrl, ctrlProperty, boundObjectType, propertyName, actionEvent);

            AddControlMapping(currencyManager, binding);

            return binding;
        }

        /// <summary>
        /// Add control mapping to a CurrencyManager.
        /// </summary>
        /// <param name="ctrl">Control to bind to</param>
        /// <param name="ctrlProperty">Property of control, null for the default property</param>
        /// <param name="currencyManager">CurrencyManager bound to the control, e.g. from CreateCurrencyManager</param>
        /// <param name="boundObjectType">Type of the object the CurrencyManager is pointing to</param>
        /// <param name="propertyName">Property of the object we are boundObject to</param>
        /// <returns>An instance of a control binding</returns>
        public ControlBinding AddControlMapping(object ctrl, string ctrlProperty, CurrencyManager currencyManager, Type boundObjectType, string propertyName)
        {
            ControlBinding binding = new ControlBinding(ctrl, ctrlProperty, boundObjectType, propertyName);

            AddControlMapping(currencyManager, binding);

            return binding;
        }

        /// <summary>
        /// Adds the control mapping described by <paramref name="controlBinding"/> for the <paramref name="boundObject"/>.
        /// </summary>
        /// <param name="boundObject">Object to bind the control to</param>
        /// <param name="controlBinding">Holds all the information for the control mapping</param>
        public void AddControlMapping(object boundObject, ControlBinding controlBinding)
        {
            EntityPropertyManager manager = this.m_managers.Find(delegate(EntityPropertyManager o) { return object.ReferenceEquals(o.DataSource, boundObject); });

            if (manager == null)
            {
                manager = CreateEntityPropertyManager(boundObject);
                this.m_managers.Add(manager);

            }

            manager.AddControlBinding(controlBinding);
        }

        /// <summary>
        /// Replace the boundObject to the EntityPropertyManager.
        /// </summary>
        /// <param name="oldBoundObject">Old object bound to the manager</param>
        /// <param name="newBoundObject">New object bound to the manager</param>
        public void ReplaceBoundObject(ValidatingComponent oldBoundObject, ValidatingComponent newBoundObject)
        {
            EntityPropertyManager manager = m_managers.Find(delegate(EntityPropertyManager mgr) { return object.ReferenceEquals(mgr.DataSource, oldBoundObject); });

            if (manager != null)
            {
                manager.ReplaceBoundObject(oldBoundObject, newBoundObject);
            }
        }

        /// <summary>
        /// Returns bindings for a given versioned object
        /// </summary>
        /// <param name="boundObject">Object that manages a particular property</param>
        /// <param name="propertyName">Property we wish to get bindings for</param>
        /// <returns>Vector of ControlBindings</returns>
        public List<ControlBinding> GetBindingsForProperty(ValidatingComponent boundObject, string propertyName)
        {
            List<ControlBinding> bindings = null;

            EntityPropertyManager manager = this.m_managers.Find(delegate(EntityPropertyManager o) { return object.ReferenceEquals(o.DataSource, boundObject); });

            if (manager != null)
            {
                bindings = manager.GetBindingsForProperty (propertyName);
            }
            else
            {
                bindings = new List<ControlBinding>();
            }

            return bindings;
        }

        /// <summary>
        /// Removes the control mapping for the <paramref name="ctrl"/>/<paramref name="ctrlProperty"/>-<paramref name="boundObject"/>/<paramref name="propertyName"/>.
        /// </summary>
        /// <param name="ctrl">Control to bind to</param>
        /// <param name="ctrlProperty">Property of control, null for the default property</param>
        /// <param name="boundObject">BoundObject</param>
        /// <param name="propertyName">Property of the object we are boundObject to</param>
        public void RemoveControlMapping(object ctrl, string ctrlProperty, ValidatingComponent boundObject, string propertyName)
        {
            EntityPropertyManager manager = this.m_managers.Find(delegate(EntityPropertyManager o) { return object.ReferenceEquals(o.DataSource, boundObject); });

            if (manager != null)
            {
                manager.RemoveControl(ctrl, ctrlProperty);
            }
        }

        /// <summary>
        /// Validate all controls throughout the entire form that the BindingAgent knows about.
        /// This method calls <see cref="EntityPropertyManager.ValidateAllControls" />.
        /// </summary>
        public void ValidateAllControls()
        {
            foreach (EntityPropertyManager manager in this.m_managers)
            {
                manager.ValidateAllControls();
            }
        }

        /// <summary>
        /// Push data from all the controls that the BindingAgent knows about.
        /// This method calls <see cref="EntityPropertyManager.PushDataFromAllControls" />.
        /// </summary>
        public void PushDataFromAllControls()
        {
            foreach (EntityPropertyManager manager in this.m_managers)
            {
                manager.PushDataFromAllControls();
            }
        }

        /// <summary>
        /// Validate and push data from the control supplied.
        /// This method calls <see cref="EntityPropertyManager.ValidateAndPushForControl" />.
        /// </summary>
        /// <param name="control">Control instance</param>
        /// <returns>True if control validated, false otherwise</returns>
        public bool ValidateAndPushForControl(Control control)
        {
            foreach (EntityPropertyManager manager in this.m_managers)
            {
                if (!manager.ValidateAndPushForControl(control))
                {
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// Pull data from all the BoundObjects that the BindingAgent knows about.
        /// This method calls <see cref="EntityPropertyManager.PullValuesFromBoundObject" />.
        /// </summary>
        public void PullDataFromAllBoundObjects()
        {
            foreach (EntityPropertyManager manager in this.m_managers)
            {
                manager.PullValuesFromBoundObject();
            }
        }

        /// <summary>
        /// Temporarily suspend the binding.
        /// </summary>
        public void SuspendBinding()
        {
            this.m_isBindingSuspended = true;
        }

        /// <summary>
        /// Resume after a suspend binding.
        /// </summary>
        public void ResumeBinding()
        {
            this.m_isBindingSuspended = false;
        }

        /// <summary>
        /// This directive causes all boundObject/property sets to get queued.  The queue will be purged
        /// when this method is called the same number of times as <see cref="EndQueueMode"/> is
        /// called.
        /// </summary>
        /// <remarks>A net effect of this command is that the boundObject/property gets set only once rather
        ///          than multiple times.</remarks>
        public void BeginQueueMode()
        {
            this.m_queuing++;
        }

        /// <summary>
        /// This directive ends the queue mode and purges the queue.
        /// Call the same number of times as BeginQueueMode.  Will
        /// only purge (set the values) the queue when this method is
        /// called the same number of times as <see cref="BeginQueueMode"/>.
        /// </summary>
        public void EndQueueMode()
        {
            this.m_queuing--;

            if (this.m_queuing == 0)
            {
                foreach (EntityPropertyManager manager in this.m_managers)
                {
                    manager.PullValueForQueuedChanges();
                }

                if (this.QueueModeEnds != null)
                {
                    this.QueueModeEnds(this, new EventArgs());
                }
            }
        }

        /// <summary>
        /// Create new instances of a EntityPropertyManager centralized to this method
        /// so it can be overridden.
        /// </summary>
        /// <param name="boundObject">BoundObject to bind to</param>
        /// <returns>An EntityPropertyManager</returns>
        internal virtual EntityPropertyManager CreateEntityPropertyManager(object boundObject)
        {
            return new EntityPropertyManager(boundObject, this);
        }

        /// <summary>
        /// This method deals with the Form closed event.
        /// It ensures the agent is 'shutdown' before the form is closed.
        /// It also removes itself from the forms FormClosed event.
        /// </summary>
        protected virtual void FormClosedHandler(object sender, FormClosedEventArgs args)
        {
            m_form.FormClosed -= new FormClosedEventHandler(FormClosedHandler);

            foreach (EntityPropertyManager manager in this.m_managers)
            {
                manager.Detach();
            }

            this.m_managers.Clear();
        }
        #endregion
	}

    #region Event Argument Classes
    /// <summary>
    /// Information about validation success.
    /// </summary>
    public class BindingValidationSuccessEventArgs
    {
        #region Data
        ControlBinding m_binding;
        #endregion

        /// <summary>
        /// Return the control binding.
        /// </summary>
        public ControlBinding Binding { get { return m_binding; } }

        #region Constructor
        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="binding">Control binding instance</param>
        public BindingValidationSuccessEventArgs(ControlBinding binding)
        {
            this.m_binding = binding;
        }
        #endregion
    }

    /// <summary>
    /// Information about validation failure.
    /// </summary>
    public class BindingValidationFailureEventArgs
    {
        #region Data
        bool m_result;
        ControlBinding m_binding;
        ValidationProblem m_validation;
        #endregion

        /// <summary>
        /// Determine if value should be set elsewhere.
        /// </summary>
        public bool Result { get { return m_result; } set { m_result = value; } }
        /// <summary>
        /// Return the control binding.
        /// </summary>
        public ControlBinding Binding { get { return m_binding; } }
        /// <summary>
        /// Return the validation problem.
        /// </summary>
        public ValidationProblem Validation { get { return m_validation; } }

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="binding">Control binding instance</param>
        /// <param name="validation">Validation problem</param>
        public BindingValidationFailureEventArgs(ControlBinding binding, ValidationProblem validation)
        {
            this.m_result = false;
            this.m_binding = binding;
            this.m_validation = validation;
        }
    }
    #endregion
}
