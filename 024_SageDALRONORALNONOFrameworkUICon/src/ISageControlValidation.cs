using System;
using System.ComponentModel;
using Sage.DALRONO.RALNONO.Framework.DataTypes;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls {
    /// <summary>
    /// An interface implemented by view objects to enforce data validation i.e. restoring the last value
    /// of a textbox.
    /// </summary>
    public interface ISageControlValidation {
        /// <summary>
        /// Event handler for restoring the last valid value to a control.
        /// </summary>
        event CancelEventHandler ValidationComplete;
        /// <summary>
        /// Holds a reference to the control's current validation problem.
        /// </summary>
        ValidationProblem YourValidationProblem { get; set; }
        /// <summary>
        /// Event handler whenever the control has its last loss of focus e.g. after validation and the user
        /// did not fix the problem.
        /// </summary>
        event EventHandler LastLossFocus;
    }
}
