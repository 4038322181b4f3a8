/*
 * Holds back loading bound values into controls until the form's Shown event fires. It creates
 * EntityPropertyManager2 managers, which pull values only once IsFormShown is true. The Shown
 * handler then pulls values for every manager with binding suspended, and the close handler
 * unhooks Shown before the base cleanup.
 */
using System;
using System.Windows.Forms;
using Sage.DALRONO.RALNONO.Framework.UI.Binding;

namespace Sage.DALRONO.RALNONO.Framework.UI
{
    public class BindingAgent2 : BindingAgent
    {
        public BindingAgent2(Form forForm) : base(forForm)
        {
            Form.Shown += FormShownHandler;
        }

        /// <summary>
        /// Stays false until FormShownHandler has pulled all values, so bindings added before that
        /// point do not load the controls.
        /// </summary>
        private bool m_isFormShown;
        public bool IsFormShown
        {
            [System.Diagnostics.DebuggerStepThrough]
            get { return m_isFormShown; }
        }

        internal override EntityPropertyManager CreateEntityPropertyManager(object boundObject)
        {
            return new EntityPropertyManager2(boundObject, this);
        }

        protected override void FormClosedHandler(object sender, FormClosedEventArgs args)
        {
            Form.Shown -= FormShownHandler;
            base.FormClosedHandler(sender, args);
        }

        protected void FormShownHandler(object sender, EventArgs args)
        {
            // We couldn't bind the property values earlier because the user control was not visible
            // check the state of the binding suspention flag before suspending binding.
            bool wasSuspended = IsBindingSuspended;
            SuspendBinding();
            foreach (EntityPropertyManager entityPropManager in Managers)
            {
                entityPropManager.PullValuesFromBoundObject();
            }
            // Binding is resumed only if this handler suspended it, so an outer suspension stays
            // in force.
            if (!wasSuspended)
                ResumeBinding();
            m_isFormShown = true;
        }
    }
}
