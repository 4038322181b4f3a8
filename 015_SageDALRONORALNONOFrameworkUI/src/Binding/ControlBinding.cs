/*
 * Links one property of a Windows Forms control to a property path on a business object and moves
 * values both ways through reflection. The constructor resolves the control property's accessors
 * and subscribes to the chosen control event. Nothing is pulled or pushed until
 * SetUpMethodPointers has built the getter chain, setter, converters and validators, either from
 * the bound object's property attributes or by copying another binding. Controller and
 * PropertyManager must also be assigned first. PullValueFromBoundObject walks the chain from the
 * current object into the control; the control event reaches ControlActionHandler, which runs
 * ValidateControl and then PushValueToBoundObject.
 */
namespace Sage.DALRONO.RALNONO.Framework.UI.Binding {
    using System;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Reflection;
    using System.Windows.Forms;
    using System.Drawing;
    using System.Collections.Generic;

    using Sage.DALRONO.RALNONO.Framework.BusinessLogic;
    using Sage.DALRONO.RALNONO.Framework.DataTypes;
    using Sage.DALRONO.RALNONO.Framework.UI.Controls;

    /// <summary>
    /// One binding joins one control property to one bound object property path, such as "Name" or
    /// "Lines[2].Amount". It keeps the reflection handles it resolved so that later transfers do
    /// not look them up again.
    /// </summary>
    public class ControlBinding {
        
        /// <summary>
        /// Held as object so that any type exposing the named property can be bound; only the event
        /// wiring in AddOrRemoveActionHandler needs specific control types.
        /// </summary>
        private object m_control;
        /// <summary>
        /// Supplies CurrentObject, which is the root of every getter-chain walk and the target for
        /// instance converters and validators.
        /// </summary>
        private EntityPropertyManager m_propertyManager;

        /// <summary>
        /// Supplies the switches this binding obeys (suspension, per-control actions, whether
        /// invalid values are still set) and receives the validation success and failure callbacks.
        /// </summary>
        private BindingAgent m_controller;
        private string m_controlPropertyName;
        /// <summary>
        /// The control property's declared type; FormatOutput converts outgoing values to it when
        /// no custom converter is set.
        /// </summary>
        private Type m_controlPropertyType;

        /// <summary>
        /// When true, neither validation nor pushing happens. SetUpMethodPointers also forces it on
        /// when the final bound property has no setter or carries ReadOnlyInUIAttribute.
        /// </summary>
        private bool m_isForDisplayOnly;

        /// <summary>
        /// Cached public accessors of the control property, invoked on every get and set instead of
        /// resolving the property again.
        /// </summary>
        private MethodInfo m_controlGetMethod;
        private MethodInfo m_controlSetMethod;

        /// <summary>
        /// Each conversion direction has a MethodInfo slot and a delegate slot. The public setters
        /// clear the other slot of the pair, and FormatOutput and ParseInput try the delegate
        /// first.
        /// </summary>
        private MethodInfo m_convertForControl;
        private ConvertForControlHandler m_convertForControlDelegate;
        private MethodInfo m_convertForBoundObject;
        private ConvertForBoundObjectHandler m_convertForBoundObjectDelegate;
        /// <summary>
        /// The converters found through attributes on the bound property. A binding that copies
        /// this one in SetUpMethodPointers falls back to them when it has no converter of its own.
        /// </summary>
        private MethodInfo m_originalConvertForControl;
        private MethodInfo m_originalConvertForBoundObject;
        /// <summary>
        /// An extra validator that runs only after every attribute validator has returned no
        /// problem.
        /// </summary>
        private UserValidationMethod m_formValidationMethod;
        /// <summary>
        /// Reset to true at the start of each validation; cleared on an error unless the controller
        /// allows invalid values to be set. ControlActionHandler reads it to decide whether to
        /// push.
        /// </summary>
        private bool m_isOKToPushData;

        /// <summary>
        /// True only while SetControlProperty is writing to the control, so that change events the
        /// control raises during that write are not treated as user edits and pushed back.
        /// </summary>
        private bool m_pushingValueToControl;
        /// <summary>
        /// Stored so that Detach removes exactly the subscriptions the constructor added.
        /// </summary>
        private ValidateAndPushEvent m_controlActionEvent;

        /// <summary>
        /// Non-null when the control implements ISageControlValidation. Such a control receives the
        /// ValidationProblem directly and reports the outcome through its ValidationComplete event
        /// instead of the controller's failure dialog path.
        /// </summary>
        private ISageControlValidation m_sageValidationControl;

        /// <summary>
        /// The maximum length taken from a ValidateStringLengthAttribute; 0 means none was found,
        /// and SetInitialControlProperties then leaves the control alone.
        /// </summary>
        private int m_maxLength;

        // Bound object related fields.
        private Type m_boundObjectType;
        /// <summary>
        /// The path without any leading '!'; m_negateBoundObjectBoolProperty records whether one
        /// was present.
        /// </summary>
        private string m_boundObjectPropertyName;
        private bool m_negateBoundObjectBoolProperty;
        /// <summary>
        /// The type of the last property in the path. When that property is indexed, this is the
        /// collection's type, on which set_Item is looked up.
        /// </summary>
        private Type m_boundObjectPropertyType;

        /// <summary>
        /// These two lists run in parallel: entry i of m_validationAttributes is passed to entry i
        /// of m_validationMethods when ValidateControl runs.
        /// </summary>
        private List<MethodInfo> m_validationMethods;
        private List<ValidationMethodAttribute> m_validationAttributes;
        /// <summary>
        /// The getters to call, in order, starting from the current object. Indexed segments add an
        /// extra get_Item step.
        /// </summary>
        private List<BoundObjectData> m_boundObjectMethodChain;
        /// <summary>
        /// The setter applied to the object reached by every chain step except the last. It is
        /// either the final property's setter or set_Item on the collection.
        /// </summary>
        private MethodInfo m_boundObjectSetMethod;

        /// <summary>
        /// One step of the getter chain. An index of -1 means the getter is called with no
        /// arguments; any other value is passed as the single int argument to get_Item.
        /// </summary>
        private class BoundObjectData {
            private MethodInfo m_boundObjectGetMethod;
            private int m_boundObjectGetMethodIndex;

            public BoundObjectData(MethodInfo boundObjectGetMethod, int boundObjectGetMethodIndex) {
                m_boundObjectGetMethod = boundObjectGetMethod;
                m_boundObjectGetMethodIndex = boundObjectGetMethodIndex;
            }

            /// <summary>
            /// Plain property getters use the -1 marker, so PullValueFromBoundObject and
            /// PushValueToBoundObject invoke them without parameters.
            /// </summary>
            public BoundObjectData(MethodInfo boundObjectGetMethod)
                : this(boundObjectGetMethod, -1) {
            }

            public MethodInfo BoundObjectGetMethod {
                get { return m_boundObjectGetMethod; }
            }
            public int BoundObjectGetMethodIndex {
                get { return m_boundObjectGetMethodIndex; }
            }
        }

        /// <summary>
        /// Chooses the validate-and-push event from the control's type through
        /// DefaultActionEventFor. For example, a CheckBox gets CheckedChanged and a TextBox gets
        /// Validating.
        /// </summary>
        public ControlBinding(object control, string controlPropertyName, Type boundObjectType, string boundObjectProperty)
            : this(control, controlPropertyName, boundObjectType, boundObjectProperty, DefaultActionEventFor(control)) {
        }

        /// <summary>
        /// Resolves the control side of the binding and subscribes to performActionOn at once.
        /// Unsupported control and event pairs throw InvalidCastException from
        /// AddOrRemoveActionHandler. The bound object side stays unresolved until
        /// SetUpMethodPointers runs.
        /// </summary>
        public ControlBinding(object control, string controlPropertyName, Type boundObjectType, string boundObjectProperty, ValidateAndPushEvent performActionOn) {
            m_controlActionEvent = performActionOn;
            m_control = control;
            // A failed cast leaves this null, which selects the controller-driven reporting path
            // everywhere else.
            m_sageValidationControl = (control as ISageControlValidation);
            m_controlPropertyName = controlPropertyName;

            m_boundObjectType = boundObjectType;
            // A leading '!' binds the logical negation of a bool property. For example,
            // "!IsClosed" stores "IsClosed" with negation on, so a true value shows as false in
            // the control and a checked control stores false.
            if (!boundObjectProperty.StartsWith("!")) {
                m_boundObjectPropertyName = boundObjectProperty;
                m_negateBoundObjectBoolProperty = false;
            } else {
                m_boundObjectPropertyName = boundObjectProperty.Substring(1);
                m_negateBoundObjectBoolProperty = true;
            }

            // Find the GET method on the bound control's property.
            PropertyInfo ctrlPropInfo = m_control.GetType().GetProperty(controlPropertyName);
            // Only public properties are found here, because GetProperty is called without binding
            // flags.
            if (ctrlPropInfo == null) {
                throw new ApplicationException(string.Format("Property {0} on {1} was not found.", controlPropertyName, m_control.GetType().Name));
            }
            m_controlPropertyType = ctrlPropInfo.PropertyType;

            // GetGetMethod and GetSetMethod return only public accessors, and null where the
            // property has none.
            m_controlGetMethod = ctrlPropInfo.GetGetMethod();

            m_controlSetMethod = ctrlPropInfo.GetSetMethod();

            // Subscribing here means the binding starts reacting to control events as soon as it
            // is constructed, even before Controller is assigned.
            AddOrRemoveActionHandler(true, control, performActionOn);
        }

        public object Control {
            [DebuggerStepThrough]
            get { return m_control; }
        }

        public string ControlPropertyName {
            [DebuggerStepThrough]
            get { return m_controlPropertyName; }
        }

        /// <summary>
        /// Reads through PropertyManager, so it reflects whichever object the manager currently
        /// points at; it needs PropertyManager to be assigned.
        /// </summary>
        public ValidatingComponent BoundObject {
            get { return this.PropertyManager.CurrentObject; }
        }

        public string BoundObjectPropertyName {
            [DebuggerStepThrough]
            get { return m_boundObjectPropertyName; }
        }

        /// <summary>
        /// If true, this binding is never updated back to the bound object data.
        /// </summary>
        public bool IsForDisplayOnly {
            [DebuggerStepThrough]
            get { return m_isForDisplayOnly; }
            set { m_isForDisplayOnly = value; }
        }

        /// <summary>
        /// Assigning a MethodInfo discards any delegate converter for the same direction, and the
        /// delegate setter below does the reverse, so each property setter leaves one active
        /// converter per direction.
        /// </summary>
        public MethodInfo ConvertForControl {
            [DebuggerStepThrough]
            get { return m_convertForControl; }
            set {
                m_convertForControl = value;
                m_convertForControlDelegate = null;
            }
        }

        public ConvertForControlHandler ConvertForControlDelegate {
            [DebuggerStepThrough]
            get { return m_convertForControlDelegate; }
            set {
                m_convertForControlDelegate = value;
                m_convertForControl = null;
            }
        }

        public MethodInfo ConvertForBoundObject {
            [DebuggerStepThrough]
            get { return m_convertForBoundObject; }
            set {
                m_convertForBoundObject = value;
                m_convertForBoundObjectDelegate = null;
            }
        }

        public ConvertForBoundObjectHandler ConvertForBoundObjectDelegate {
            [DebuggerStepThrough]
            get { return m_convertForBoundObjectDelegate; }
            set {
                m_convertForBoundObjectDelegate = value;
                m_convertForBoundObject = null;
            }
        }
        /// <summary>
        /// Called by ValidateControl with the bound object, the property name and the already
        /// parsed control value, after the attribute validators.
        /// </summary>
        public UserValidationMethod FormValidationMethod {
            get { return m_formValidationMethod; }
            set { m_formValidationMethod = value; }
        }

        internal BindingAgent Controller {
            get { return m_controller; }
            set { m_controller = value; }
        }
        internal EntityPropertyManager PropertyManager {
            get { return m_propertyManager; }
            set { m_propertyManager = value; }
        }

        /// <summary>
        /// Null until SetUpMethodPointers has run; ParseInput passes it to custom converters as the
        /// target type.
        /// </summary>
        internal Type BoundObjectPropertyType {
            get { return m_boundObjectPropertyType; }
        }
        #region Public Methods
        /// <summary>
        /// Passes the stored event to AddOrRemoveActionHandler with addHandler false, so the same
        /// branches that subscribed now unsubscribe, including the ISageControlValidation handler.
        /// </summary>
        public void Detach() {
            AddOrRemoveActionHandler(false, this.Control, m_controlActionEvent);
        }
        #endregion
        #region object overrides
        public override string ToString() {
            return string.Format("{0} property {1} bound to {2} on {3}", this.m_control.GetType().Name, m_controlPropertyName, m_boundObjectType.Name, m_boundObjectPropertyName);
        }
        #endregion

        /// <summary>
        /// Returns whether validation of other controls should continue. Display-only bindings and
        /// bindings without a setter return true without checking anything. An error returns false,
        /// unless no validation control is attached and the controller's OnValidationFailure
        /// returns true. A warning is reported but still returns true.
        /// </summary>
        public bool ValidateControl() {
            bool keepGoing = true;
            m_isOKToPushData = true;

            if (!IsForDisplayOnly) {
                if (m_boundObjectSetMethod != null) {
                    // This value has already passed through ParseInput and '!' negation, so
                    // validators see it in the bound object's terms, not the control's.
                    object inputTextValue = this.GetControlProperty();
                    ValidationProblem val = null;

                    if (m_validationMethods != null && m_validationMethods.Count > 0) {
                        // The loop stops at the first non-null problem, warnings included. For
                        // example, if validator 0 returns a warning, validators 1 and 2 never run
                        // and the form validator is skipped.
                        for (int pMethod = 0; val == null && pMethod < m_validationMethods.Count; pMethod++) {
                            // The arguments match the four-parameter signature SetUpMethodPointers
                            // looked these methods up with. For static validators, Invoke ignores
                            // the target object.
                            val = (ValidationProblem)m_validationMethods[pMethod].Invoke(this.PropertyManager.CurrentObject,
                                new object[] { this.BoundObject, this.BoundObjectPropertyName, inputTextValue, m_validationAttributes[pMethod] });
                        }
                    }
                    if (val == null && this.FormValidationMethod != null) {
                        val = this.FormValidationMethod(this.BoundObject, this.BoundObjectPropertyName, inputTextValue);
                    }
                    // Validators may leave Object and PropertyName empty; they are filled in so
                    // that handlers and controls always know what the problem refers to.
                    if (val != null) {
                        if (val.Object == null) val.Object = this.BoundObject;
                        if (val.PropertyName == null) val.PropertyName = this.BoundObjectPropertyName;
                    }

                    // The push is blocked only when the controller does not allow invalid values,
                    // but keepGoing becomes false in either case.
                    if (val != null && val.HadAnError) {
                        if (!this.Controller.SetPropertyEvenIfInvalid) {
                            //prevent the 'set' of the invalid value to the business rule if we're not going to (don't push)
                            m_isOKToPushData = false;
                        }
                        keepGoing = false;

                        // A validating control displays the problem itself, so the controller is
                        // not asked and keepGoing stays false.
                        if (m_sageValidationControl != null) {
                            //this control is to display the validation errors if any
                            m_sageValidationControl.YourValidationProblem = val;
                        } else {
                            //so can display the validation error box if one is needed
                            keepGoing = this.Controller.OnValidationFailure(this, val);
                        }
                    } else {
                        // Without a validation control, a warning is still routed through
                        // OnValidationFailure, but its return value is ignored, so validation
                        // continues.
                        if (m_sageValidationControl == null) {
                            if (val != null && val.HadAWarning) {
                                this.Controller.OnValidationFailure(this, val);
                            } else {
                                this.Controller.OnValidationSuccess(this);
                            }
                        } else {
                            // A validation control is only given warnings here; when there is no
                            // problem at all, no success call is made on this path.
                            if (val != null && val.HadAWarning) {
                                m_sageValidationControl.YourValidationProblem = val;
                            }
                        }
                    }
                }
            }
            return keepGoing;
        }

        /// <summary>
        /// Converts a bound object value for the control. A delegate converter is tried first, then
        /// a MethodInfo converter invoked on the current object, then a default conversion to the
        /// control property's type. For example, an int 5 for a string Text property becomes "5"
        /// through Convert.ChangeType.
        /// </summary>
        protected object FormatOutput(object value) {
            if (this.ConvertForControlDelegate != null) {
                value = this.ConvertForControlDelegate(value, m_controlPropertyType);
            } else if (this.ConvertForControl != null) {
                value = this.ConvertForControl.Invoke(this.PropertyManager.CurrentObject, new object[] { value, m_controlPropertyType });
            } else {
                Type typeToConvertTo = m_controlPropertyType;
                // This code doesn't know about Nullable<T> types so it will fail on that path of execution.
                // Just check for that condition and fix it up here.
                if (typeToConvertTo.IsGenericType && typeToConvertTo.GetGenericTypeDefinition().Equals(typeof(Nullable<>))) {
                    if (value == null) return null;
                    NullableConverter nc = new NullableConverter(typeToConvertTo);
                    typeToConvertTo = nc.UnderlyingType;
                }

                bool doTypeConvert = true;

                if (value != null) {
                    Type inputDataType = value.GetType();
                    // When both the target type and the value's type use ImageConverter, such as a
                    // Bitmap going into an Image property, the value is passed as is because
                    // Convert.ChangeType cannot convert images.
                    if (TypeDescriptor.GetConverter(typeToConvertTo) is ImageConverter && TypeDescriptor.GetConverter(inputDataType) is ImageConverter) {
                        doTypeConvert = false;
                    }
                }
                if (doTypeConvert) {
                    // Convert.ChangeType needs an IConvertible value unless the value is already
                    // of the target type; otherwise it throws InvalidCastException.
                    value = Convert.ChangeType(value, typeToConvertTo);
                }
            }
            return value;
        }
        /// <summary>
        /// Unlike FormatOutput, there is no default conversion. Without a custom converter the raw
        /// control value reaches validators and the bound setter unchanged.
        /// </summary>
        protected object ParseInput(object inputObj) {
            object inputData = inputObj;
            if (this.ConvertForBoundObjectDelegate != null) {
                inputData = this.ConvertForBoundObjectDelegate(inputObj, this.m_boundObjectPropertyType);
            } else if (this.ConvertForBoundObject != null) {
                inputData = this.ConvertForBoundObject.Invoke(this.PropertyManager.CurrentObject, new[] { inputObj, m_boundObjectPropertyType });
            }
            return inputData;
        }
        /// <summary>
        /// Finds a converter or validator named by an attribute with exact parameter types. Static
        /// methods are looked up on the attribute's ClassType; instance methods are looked up on
        /// the root bound object type, not the type that declares the property. It returns null
        /// when nothing matches.
        /// </summary>
        internal MethodInfo GetMethodInfo(MethodBaseAttribute methodAttr, Type boundObjectType, Type[] paramTypes) {
            BindingFlags flags = BindingFlags.Public | BindingFlags.NonPublic;
            MethodInfo info = null;
            if (methodAttr.IsStaticMethod) {
                info = methodAttr.ClassType.
                    GetMethod(methodAttr.MethodName,
                    flags | BindingFlags.Static,
                    null,
                    paramTypes,
                    null);
            } else {
                info = boundObjectType.
                    GetMethod(methodAttr.MethodName,
                    flags | BindingFlags.Instance,
                    null,
                    paramTypes,
                    null);
            }
            return info;
        }

        #region Bound Object Get/Set Related Code
        /// <summary>
        /// Calls Get on event object and sets the controlContainer's control. Converts bound object's data type as
        /// necessary for the value to be put into the control container's control.
        /// </summary>
        internal void PullValueFromBoundObject() {
            // A null chain means SetUpMethodPointers has not run, so there is nothing to read yet.
            if (m_boundObjectMethodChain == null) return;
            try {
                // Implement the get-chain
                object boundObj = this.PropertyManager.CurrentObject;
                // Each step is invoked on the previous step's result. For "Lines[2].Amount" this
                // calls get_Lines on the current object, get_Item(2) on the collection and
                // get_Amount on the item. A null intermediate result makes the next instance
                // Invoke throw.
                for (int i = 0; i < m_boundObjectMethodChain.Count; i++) {
                    object[] parameters = null;
                    if (m_boundObjectMethodChain[i].BoundObjectGetMethodIndex != -1) {
                        parameters = new object[] { m_boundObjectMethodChain[i].BoundObjectGetMethodIndex };
                    }
                    boundObj = m_boundObjectMethodChain[i].BoundObjectGetMethod.Invoke(boundObj, parameters);
                }
                // SetControlProperty applies the '!' negation and FormatOutput before writing to
                // the control.
                this.SetControlProperty(boundObj);
            } catch (TargetInvocationException) {
                throw;
            }
        }
        /// <summary>
        /// Writes the control's value into the bound object. It walks every getter except the last
        /// to reach the object that owns the final property, then calls the cached setter.
        /// Display-only bindings and bindings without a setter do nothing.
        /// </summary>
        internal void PushValueToBoundObject(object ctrlToPullFrom) {
            if (!IsForDisplayOnly && m_boundObjectSetMethod != null) {
                // The value is read before the chain is walked and has already been parsed and
                // negated by GetControlProperty.
                object[] ctlValue = new object[] { this.GetControlProperty() };
                try {
                    // Implement the get-chain
                    object boundObj = this.PropertyManager.CurrentObject;
                    // Stopping one step early yields the owner of the final value. For
                    // "Customer.Name" it stops after get_Customer; for "Items[3]" it stops after
                    // get_Items, leaving the collection.
                    for (int i = 0; i < m_boundObjectMethodChain.Count - 1; i++) {
                        object[] parameters = null;
                        if (m_boundObjectMethodChain[i].BoundObjectGetMethodIndex != -1) {
                            parameters = new object[] { m_boundObjectMethodChain[i].BoundObjectGetMethodIndex };
                        }
                        boundObj = m_boundObjectMethodChain[i].BoundObjectGetMethod.Invoke(boundObj, parameters);
                    }
                    // A setter with more than one parameter is set_Item, which needs the index
                    // from the last chain step. For "Items[3]" this calls set_Item(3, value) on
                    // the collection.
                    if (this.m_boundObjectSetMethod.GetParameters().Length > 1) {
                        object[] parameters = new object[] { m_boundObjectMethodChain[m_boundObjectMethodChain.Count - 1].BoundObjectGetMethodIndex, ctlValue[0] };
                        this.m_boundObjectSetMethod.Invoke(boundObj, parameters);
                    } else {
                        this.m_boundObjectSetMethod.Invoke(boundObj, ctlValue);
                    }
                } catch (TargetInvocationException) {
                    throw;
                }
            }
        }
        #endregion

        #region Explicit Setting of Convert/Validate 
        /// <summary>
        /// This tells the mechanism to call the given method to convert the value 
        /// from the bound object's data type to the bound control's corresponding property.
        /// This method should have the signature
        /// object MethodName(object value, Type propertyType).
        /// </summary>
        /// <param name="methodName">The name of the instance method to call.</param>
        public MethodInfo SetConvertForControl(string methodName) {
            BindingFlags flags = BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic;
            Type[] paramTypes = new Type[] { typeof(object), typeof(Type) };
            // Assigning through the property, not the field, also clears any delegate converter
            // for this direction.
            this.ConvertForControl = m_boundObjectType.GetMethod(methodName,
                flags,
                null,
                paramTypes,
                null);
            return m_convertForControl;
        }

        /// <summary>
        /// This tells the mechanism to call the given method to convert the value 
        /// from the bound object's data type to the bound control's corresponding property type.
        /// This method should have the signature
        /// object MethodName(object value, Type propertyType).
        /// </summary>
        /// <param name="methodName">The name of the static method to call.</param>
        /// <param name="classType">The class containing the given static method.</param>
        public MethodInfo SetConvertForControl(Type classType, string methodName) {
            BindingFlags flags = BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic;
            Type[] paramTypes = new Type[] { typeof(object), typeof(Type) };
            this.ConvertForControl = classType.GetMethod(methodName,
                flags | BindingFlags.Static,
                null,
                paramTypes,
                null);
            return m_convertForControl;
        }

        /// <summary>
        /// This tells the mechanism to call the given method to convert the value 
        /// from the bound control's corresponding property's data type to the bound object's property type.
        /// This method should have the signature
        /// object MethodName(object value, Type propertyType).
        /// </summary>
        /// <param name="methodName">The name of the instance method to call.</param>
        public MethodInfo SetConvertForBoundObject(string methodName) {
            BindingFlags flags = BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic;
            Type[] paramTypes = new Type[] { typeof(object), typeof(Type) };
            this.ConvertForBoundObject = m_boundObjectType.GetMethod(methodName,
                flags,
                null,
                paramTypes,
                null);
            return m_convertForBoundObject;
        }

        /// <summary>
        /// This tells the mechanism to call the given method to convert the value 
        /// from the bound control's corresponding property's data type to the bound object's property type.
        /// This method should have the signature
        /// object MethodName(object value, Type propertyType).
        /// </summary>
        /// <param name="methodName">The name of the static method to call.</param>
        /// <param name="classType">The class containing the given static method.</param>
        public MethodInfo SetConvertForBoundObject(Type classType, string methodName) {
            BindingFlags flags = BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic;
            Type[] paramTypes = new Type[] { typeof(object), typeof(Type) };
            this.ConvertForBoundObject = classType.GetMethod(methodName,
                flags | BindingFlags.Static,
                null,
                paramTypes,
                null);
            return m_convertForBoundObject;
        }
        #endregion

        /// <summary>
        /// Applies only when the controller's BindingSetsControlProperties is set, and only to a
        /// control still at its default limit. For example, a string length attribute of 40 sets a
        /// TextBox at 32767 to 40, while a TextBox already set to 100 keeps 100.
        /// </summary>
        internal void SetInitialControlProperties() {
            if (this.Controller.BindingSetsControlProperties) {
                if (this.Control is TextBox) {
                    TextBox tb = (TextBox)this.Control;
                    if (m_maxLength != 0 && tb.MaxLength == 32767) { // 32767 is the default
                        tb.MaxLength = m_maxLength;
                    }
                } else if (this.Control is ComboBox) {
                    ComboBox cb = (ComboBox)this.Control;
                    if (m_maxLength != 0 && cb.MaxLength == 0) { // 0 is the default
                        cb.MaxLength = m_maxLength;
                    }
                } else if (this.Control is ISageBindableComboBoxEx) {
                    ISageBindableComboBoxEx cbX = (ISageBindableComboBoxEx)this.Control;
                    if (m_maxLength != 0 && cbX.MaxLength == 32767) { // 32767 is the default
                        cbX.MaxLength = m_maxLength;
                    }
                }
            }
        }

        /// <summary>
        /// Adding and removing share one method so Detach mirrors the constructor exactly; removal
        /// works because a new delegate to the same method and target compares equal. Validating,
        /// Click, Leave, LostFocus and SelectionChangeCommited quietly skip unsupported objects,
        /// while CheckedChanged, SelectionChanged and TextChanged throw InvalidCastException.
        /// </summary>
        protected virtual void AddOrRemoveActionHandler(bool addHandler, object control, ValidateAndPushEvent validateOn) {
            Control controlControl = control as Control;
            switch (validateOn) {
                case ValidateAndPushEvent.Validating:
                    if (controlControl != null) {
                        if (addHandler) {
                            // Validating goes through CancelableValidatingControlHandler so a
                            // cancel set by an earlier handler skips this binding, and a failed
                            // validation can set Cancel to keep focus.
                            controlControl.Validating += new CancelEventHandler(CancelableValidatingControlHandler);
                        } else {
                            controlControl.Validating -= new CancelEventHandler(CancelableValidatingControlHandler);
                        }
                    }
                    break;
                case ValidateAndPushEvent.CheckedChanged:
                    if (control is CheckBox) {
                        CheckBox cb = (CheckBox)control;
                        if (addHandler) {
                            cb.CheckedChanged += new EventHandler(ControlActionHandler);
                        } else {
                            cb.CheckedChanged -= new EventHandler(ControlActionHandler);
                        }
                    } else if (control is RadioButton) {
                        RadioButton rb = (RadioButton)control;
                        if (addHandler) {
                            rb.CheckedChanged += new EventHandler(ControlActionHandler);
                        } else {
                            rb.CheckedChanged -= new EventHandler(ControlActionHandler);
                        }
                    } else if (control is RadioButtonGroupBase) {
                        RadioButtonGroupBase rbgBase = (RadioButtonGroupBase)control;
                        if (addHandler) {
                            rbgBase.CheckedChanged += new EventHandler(ControlActionHandler);
                        } else {
                            rbgBase.CheckedChanged -= new EventHandler(ControlActionHandler);
                        }
                    } else {
                        throw new InvalidCastException("Control does not support given ValidateAndPushEvent setting.");
                    }
                    break;
                case ValidateAndPushEvent.Click:
                    if (controlControl != null) {
                        if (addHandler) {
                            controlControl.Click += new EventHandler(ControlActionHandler);
                        } else {
                            controlControl.Click -= new EventHandler(ControlActionHandler);
                        }
                    }
                    break;
                case ValidateAndPushEvent.Leave:
                    if (controlControl != null) {
                        if (addHandler) {
                            controlControl.Leave += new EventHandler(ControlActionHandler);
                        } else {
                            controlControl.Leave -= new EventHandler(ControlActionHandler);
                        }
                    }
                    break;
                case ValidateAndPushEvent.LostFocus:
                    if (controlControl != null) {
                        if (addHandler) {
                            controlControl.LostFocus += new EventHandler(ControlActionHandler);
                        } else {
                            controlControl.LostFocus -= new EventHandler(ControlActionHandler);
                        }
                    }
                    break;
                case ValidateAndPushEvent.SelectionChangeCommited:
                    ComboBox cb1 = control as ComboBox;
                    if (cb1 != null) {
                        if (addHandler) {
                            cb1.SelectionChangeCommitted += new EventHandler(ControlActionHandler);
                        } else {
                            cb1.SelectionChangeCommitted -= new EventHandler(ControlActionHandler);
                        }
                    }
                    break;
                case ValidateAndPushEvent.SelectionChanged:
                    if (control is ComboBox) {
                        ComboBox cb2 = control as ComboBox;
                        if (cb2 != null) {
                            if (addHandler) {
                                cb2.SelectedIndexChanged += new EventHandler(ControlActionHandler);
                            } else {
                                cb2.SelectedIndexChanged -= new EventHandler(ControlActionHandler);
                            }
                        }
                    } else if (control is ListBox) {
                        ListBox lb = control as ListBox;
                        if (lb != null) {
                            if (addHandler) {
                                lb.SelectedIndexChanged += new EventHandler(ControlActionHandler);
                            } else {
                                lb.SelectedIndexChanged -= new EventHandler(ControlActionHandler);
                            }
                        }
                    } else if (control is TrackBar) {
                        TrackBar tbar = control as TrackBar;
                        if (tbar != null) {
                            if (addHandler) {
                                tbar.ValueChanged += new EventHandler(ControlActionHandler);
                            } else {
                                tbar.ValueChanged -= new EventHandler(ControlActionHandler);
                            }
                        }
                    } else if (control is ISageBindableComboBoxEx) {
                        ISageBindableComboBoxEx cbX = control as ISageBindableComboBoxEx;
                        if (cbX != null) {
                            if (addHandler) {
                                cbX.SelectedIndexChanged += new EventHandler(ControlActionHandler);
                            } else {
                                cbX.SelectedIndexChanged -= new EventHandler(ControlActionHandler);
                            }
                        }
                    } else {
                        throw new InvalidCastException("Control does not support given ValidateAndPushEvent setting.");
                    }
                    break;
                case ValidateAndPushEvent.TextChanged:
                    if (control is TextBox) {
                        TextBox tb = control as TextBox;
                        if (tb != null) {
                            if (addHandler) {
                                tb.TextChanged += new EventHandler(ControlActionHandler);
                            } else {
                                tb.TextChanged -= new EventHandler(ControlActionHandler);
                            }
                        }
                    } else if (control is ComboBox) {
                        ComboBox cb = control as ComboBox;
                        if (cb != null) {
                            if (addHandler) {
                                cb.TextChanged += new EventHandler(ControlActionHandler);
                            } else {
                                cb.TextChanged -= new EventHandler(ControlActionHandler);
                            }
                        }
                    } else {
                        throw new InvalidCastException("Control does not support given ValidateAndPushEvent setting.");
                    }
                    break;
                // None subscribes to nothing; ValidateAndPush also skips bindings with this
                // setting.
                case ValidateAndPushEvent.None:
                    break;
                default:
                    throw new InvalidEnumArgumentException("Unknown value for ValidateAndPushEvent enum.");
            }
            // This subscription happens for every event setting, including None, so a validating
            // control always reports through SageControlValidationComplete.
            if (m_sageValidationControl != null) {
                if (addHandler) {
                    m_sageValidationControl.ValidationComplete += new CancelEventHandler(this.SageControlValidationComplete);
                } else {
                    m_sageValidationControl.ValidationComplete -= new CancelEventHandler(this.SageControlValidationComplete);
                }
            }
        }

        /// <summary>
        /// Turns a validating control's ValidationComplete outcome into controller callbacks. A
        /// cancelled event with no recorded problem becomes a generic error. Cancel is then set to
        /// the inverse of the controller's answer, so a controller that returns true lets focus
        /// move on.
        /// </summary>
        private void SageControlValidationComplete(object sender, CancelEventArgs args) {
            if (args.Cancel) {
                ValidationProblem val = m_sageValidationControl.YourValidationProblem;
                if (val == null) {
                    val = new ValidationProblem(ValidationResult.GenericError, BoundObject, BoundObjectPropertyName, 
                        "Unknown Error Occurred");
                } else {
                    if (val.Object == null) val.Object = this.BoundObject;
                    if (val.PropertyName == null) val.PropertyName = this.BoundObjectPropertyName;
                }
                args.Cancel = !this.Controller.OnValidationFailure(this, val);
            } else {
                this.Controller.OnValidationSuccess(this);
            }
        }

        #region Binding Initialization Code
        /// <summary>
        /// Sets the method pointers to those used to attach the control to the bound object.
        /// </summary>
        /// <param name="existingBinding">If not null, then the definition is copied from the existing binding.</param>
        internal void SetUpMethodPointers(ControlBinding existingBinding) {
            if (existingBinding != null) {
                m_boundObjectType = existingBinding.m_boundObjectType;
                m_boundObjectPropertyType = existingBinding.m_boundObjectPropertyType;
                m_boundObjectMethodChain = existingBinding.m_boundObjectMethodChain;
                m_boundObjectSetMethod = existingBinding.m_boundObjectSetMethod;

                // If the control didn't provide convertion methods, then copy the originals.
                if (m_convertForControl == null) {
                    m_convertForControl = existingBinding.m_originalConvertForControl;
                }
                m_originalConvertForControl = existingBinding.m_originalConvertForControl;
                if (m_convertForBoundObject == null) {
                    m_convertForBoundObject = existingBinding.m_originalConvertForBoundObject;
                }
                m_originalConvertForBoundObject = existingBinding.m_originalConvertForBoundObject;

                m_validationAttributes = existingBinding.m_validationAttributes;
                m_validationMethods = existingBinding.m_validationMethods;
                return;
            }
            // Search for the relevant property of the bound object.
            string[] boundObjectPropertyAndParams = this.BoundObjectPropertyName.Split('.');

            // Build a get-chain that allows the created to extract the necessary information off the boundObject.
            m_boundObjectMethodChain = new List<BoundObjectData>();
            PropertyInfo boPropInfo = null;
            Type currBOType = this.m_boundObjectType;
            bool itemjustseen = false;
            bool useindexofer = false;
            string indexParameter = "-1";
            for (int i = 0; i < boundObjectPropertyAndParams.Length; i++) {
                useindexofer = false;
                string pProp = boundObjectPropertyAndParams[i];
                // For "Orders[1]", '[' is at 6 and ']' at 8, so the length is 1, the index text is
                // "1" and the property name is "Orders". Without a closing ']', one character
                // after '[' is taken. int.Parse below throws for non-numeric text.
                if (pProp.Contains("[")) {
                    int left_bracket = pProp.IndexOf('[');
                    int right_bracket = pProp.IndexOf(']', left_bracket + 1);
                    int indexLength = right_bracket > left_bracket ? right_bracket - left_bracket - 1 : 1;
                    indexParameter = pProp.Substring(left_bracket + 1, indexLength);
                    pProp = pProp.Substring(0, left_bracket);
                    itemjustseen = true;
                }
                // Properties are looked up on the type reached so far, so each segment is resolved
                // against the previous segment's property type.
                boPropInfo = currBOType.GetProperty(pProp);
                if (boPropInfo == null) {
                    throw new ApplicationException(string.Format("BO property {0} on {1} was not found.", boundObjectPropertyAndParams[i], currBOType.Name));
                }
                currBOType = boPropInfo.PropertyType;
                m_boundObjectMethodChain.Add(new BoundObjectData(boPropInfo.GetGetMethod()));
                if (itemjustseen) {
                    // An indexed segment adds a get_Item step with the parsed index, and the chain
                    // continues from get_Item's return type, which is the element type.
                    MethodInfo mi = currBOType.GetMethod("get_Item");
                    m_boundObjectMethodChain.Add(new BoundObjectData(mi, int.Parse(indexParameter)));
                    currBOType = mi.ReturnType;
                    itemjustseen = false;
                    // Reset at the top of every pass, so this stays true only when the final
                    // segment was indexed, which selects set_Item below.
                    useindexofer = true;
                }
            }
            // boPropInfo is null only when the path had no segments to resolve.
            if (boPropInfo != null) {
                // The last property wasn't a class required for the functionality within, it was one to get or set
                // the value, we save a pointer to thise methods so we don't have to lookup them up later for each 
                // get or set call.
                m_boundObjectPropertyType = boPropInfo.PropertyType;
                if (!useindexofer) {
                    m_boundObjectSetMethod = boPropInfo.GetSetMethod();
                } else {
                    m_boundObjectSetMethod = m_boundObjectPropertyType.GetMethod("set_Item");
                }
                // A bound value that cannot be set is treated as display-only, which turns off
                // validation and pushing for this binding.
                if (m_boundObjectSetMethod == null) {
                    m_isForDisplayOnly = true; //if the business can't get set to, they are practically the same thing
                }

                // Search for any attribute specified methods. Not error if not found.
                foreach (System.Attribute attr in Attribute.GetCustomAttributes(boPropInfo)) {
                    if (attr.GetType() == typeof(ConvertForBoundControlAttribute)) {
                        // An attribute converter is used only when none was assigned before setup,
                        // so explicit converters set earlier take precedence.
                        if (m_convertForControl == null) {
                            ConvertForBoundControlAttribute convertForBoundControlAttr = attr as ConvertForBoundControlAttribute;
                            m_convertForControl =
                               this.GetMethodInfo(convertForBoundControlAttr,
                               m_boundObjectType,
                               new Type[] { typeof(object), typeof(Type) });
                            // Save the original for later.
                            m_originalConvertForControl = m_convertForControl;
                        }

                    } else if (attr.GetType() == typeof(ConvertForBoundObjectAttribute)) {
                        if (m_convertForBoundObject == null) {
                            ConvertForBoundObjectAttribute convertForBoundObjectAttr = attr as ConvertForBoundObjectAttribute;
                            m_convertForBoundObject =
                                this.GetMethodInfo(convertForBoundObjectAttr,
                                    m_boundObjectType,
                                    new Type[] { typeof(object), typeof(Type) });
                            // Save the original for later.
                            m_originalConvertForBoundObject = m_convertForBoundObject;
                        }
                    } else if (attr is ValidationMethodAttribute) {
                        // Attribute and method are added together so the two lists stay
                        // index-aligned, even when the method lookup returns null.
                        ValidationMethodAttribute validationMethodAttr = attr as ValidationMethodAttribute;
                        if (m_validationAttributes == null) {
                            m_validationAttributes = new List<ValidationMethodAttribute>();
                        }
                        m_validationAttributes.Add(validationMethodAttr);
                        if (m_validationMethods == null) {
                            m_validationMethods = new List<MethodInfo>();
                        }
                        m_validationMethods.Add(
                            this.GetMethodInfo(validationMethodAttr,
                                m_boundObjectType,
                                new Type[] { typeof(ValidatingComponent), typeof(string), typeof(object), typeof(ValidationMethodAttribute) }));

                        // Check for the ValidateStringLengthAttribute so we can find out the max length. Cache
                        // it so the control's maximum length can be set from it.
                        ValidateStringLengthAttribute valLenAttr = attr as ValidateStringLengthAttribute;
                        if (valLenAttr != null) {
                            m_maxLength = valLenAttr.MaxLength;
                        }

                    } else if (attr is ReadOnlyInUIAttribute) {
                        m_isForDisplayOnly = true;
                    }
                }
            }
        }
        #endregion

        #region Value Pushing/Pulling
        /// <summary>
        /// Sets the value of the control.
        /// </summary>
        internal void SetControlProperty(object value) {
            if (m_negateBoundObjectBoolProperty) {
                if (value is bool) {
                    value = !((bool)value);
                } else {
                    throw new InvalidCastException("Cannot use '!' with a non-boolean type");
                }
            }
            object[] convertedValue = new object[] { FormatOutput(value) };

            // The flag brackets the setter call so that change events the control raises from this
            // write are ignored by ControlActionHandler.
            m_pushingValueToControl = true;
            m_controlSetMethod.Invoke(m_control, convertedValue);
            m_pushingValueToControl = false;
        }

        /// <summary>
        /// Gets the value in the Control. This value has not been validated or set to the object yet.
        /// </summary>
        /// <returns></returns>
        internal object GetControlProperty() {
            // When getting the value for validation, we should NOT call the FormatOutput delegate/method here.
            // It is correct to call the convert to set bound proerty type...
            object properConversion = ParseInput(m_controlGetMethod.Invoke(m_control, null));
            if (m_negateBoundObjectBoolProperty) {
                if (properConversion is bool) {
                    properConversion = !((bool)properConversion);
                } else {
                    throw new InvalidCastException("Cannot use '!' with a non-boolean type");
                }
            } 
            return properConversion;
        }

        #endregion

        #region Event Handlers For standard control events
        /// <summary>
        /// Lets form-wide validation run this binding's validate-and-push step outside any control
        /// event. A fresh CancelEventArgs collects the outcome, so a failed validation returns
        /// false; bindings with None return true without doing anything.
        /// </summary>
        public bool ValidateAndPush(Control control) {
            //this happens when the they are doing a form validate by calling BindingAgent.ValidateChildren()
            if (m_controlActionEvent != ValidateAndPushEvent.None) {
                CancelEventArgs cea = new CancelEventArgs();
                cea.Cancel = false;
                this.ControlActionHandler(control, cea);
                if (cea.Cancel) {
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// CancelableValidatingControlHandler checks if the Cancel property in the event arguments 
        /// was already set to True and if not calls ControlActionHandler.
        /// </summary>
        /// <param name="sender">The object that sent the event</param>
        /// <param name="args">The arguments to the event</param>
        protected void CancelableValidatingControlHandler(object sender, CancelEventArgs args) {
            // Skipping when Cancel is already set avoids validating again after an earlier
            // Validating handler has rejected the input.
            if (!args.Cancel) {
                this.ControlActionHandler(sender, args);
            }
        }

        /// <summary>
        /// ControlActionHandler handles all events and is in charge of pushing and pulling values to and 
        /// from BOs as well as validating the value in the control. 
        /// </summary>
        /// <param name="sender">The object that sent the event</param>
        /// <param name="args">The arguments to the event</param>
        protected void ControlActionHandler(object sender, EventArgs args) {
            // The shared handler for all subscribed events. It does nothing while the controller
            // suspends binding, while SetControlProperty is writing, or for display-only bindings
            // and bindings without a setter. Otherwise it validates and then pushes, each step
            // only if the controller's ActionsForEachControl flags include it.
            Trace.WriteLine("In ControlActionHandler for " + sender.ToString());
            if (!this.Controller.IsBindingSuspended) {
                if ((!m_pushingValueToControl)) {
                    object controlInvokingEvent = sender;
                    // Reset here as well, so that a push proceeds when the Validate action is
                    // switched off.
                    m_isOKToPushData = true;
                    if (m_boundObjectSetMethod != null && !IsForDisplayOnly) {
                        if ((this.Controller.ActionsForEachControl & BindingAgentControlActions.Validate) != 0) {
                            Trace.WriteLine("Validating");
                            if (!ValidateControl()) {
                                // Only cancelable events, which are Validating and ValidateAndPush
                                // calls, can carry the failure back; plain events such as Click
                                // ignore it.
                                CancelEventArgs cea = args as CancelEventArgs;
                                if (cea != null) {
                                    // this says don't continue on validating other things.
                                    // This prevents a chattyness in the UI which is ok in this
                                    // case because we don't want the update anyways.
                                    cea.Cancel = true;
                                }
                            }
                        }
                        // With SetPropertyEvenIfInvalid, invalid values are pushed even though
                        // validation failed and focus may have been kept.
                        if (m_isOKToPushData || this.Controller.SetPropertyEvenIfInvalid) {
                            if ((this.Controller.ActionsForEachControl & BindingAgentControlActions.PushData) != 0) {
                                Trace.WriteLine("Pushing");
                                this.PushValueToBoundObject(controlInvokingEvent);
                            }
                        }
                    }
                }
            }
        }
        #endregion

        #region Definitions for how the Sagebox will do invalidation
        /// <summary>
        /// Picks the default event by control type: list controls, ISageBindableComboBoxEx and
        /// TrackBar use SelectionChanged, check and radio controls use CheckedChanged, and
        /// everything else uses Validating. The order matters only where a type matches more than
        /// one test.
        /// </summary>
        protected static ValidateAndPushEvent DefaultActionEventFor(object control) {
            ValidateAndPushEvent result = ValidateAndPushEvent.Validating;
            if (control is ListControl) {
                result = ValidateAndPushEvent.SelectionChanged;
            } else if (control is ISageBindableComboBoxEx) {
                result = ValidateAndPushEvent.SelectionChanged;
            } else if (control is CheckBox || control is RadioButton || control is RadioButtonGroupBase) {
                result = ValidateAndPushEvent.CheckedChanged;
            } else if (control is TrackBar) {
                result = ValidateAndPushEvent.SelectionChanged;
            }
            return result;
        }
        #endregion
    }
}
