// Stand-in for the host accounting program's Simply.Domain.GenericModel: the base of the models behind the
// program's screens. The screens subscribe to a model's events; here no screen does, so a model has none
// to let go of.
using System;

namespace Simply.Domain
{
    public abstract class GenericModel
    {
        /// <summary>Lets go of the events the model subscribed to.</summary>
        public virtual void UnregisterEvents()
        {
        }
    }

    /// <summary>The check of a journal's grid before it posts.</summary>
    public class GridValidEventArgs : EventArgs
    {
        public GridValidEventArgs()
        {
            IsValid = true;
        }

        public bool IsValid { get; set; }
    }
}
