/*
 * ISessionVariable implementation that keeps name, value and visibility flag in private backing
 * fields. The setters do no checks.
 */
namespace Evdavia.NET.Integration.Interfaces
{
    #region using


    #endregion

    public class SessionVariable:ISessionVariable
    {
        private string _Name;
        private string _Value;
        private bool _VisibleAsSystemVariable;

        /// <summary>
        /// No null or empty check: any string, null included, is stored as given.
        /// </summary>
        public string Name
        {
            get { return _Name; }
            set { _Name = value; }
        }

        public string Value
        {
            get { return _Value; }
            set { _Value = value; }
        }

        public bool VisibleAsSystemVariable
        {
            get { return _VisibleAsSystemVariable; }
            set { _VisibleAsSystemVariable = value; }
        }

        /// <summary>
        /// Sets the visibility flag to false, so a variable built this way is not visible as a
        /// system variable.
        /// </summary>
        public SessionVariable(string Name,string Value)
        {
            this.Name = Name;
            this.Value = Value;
            this.VisibleAsSystemVariable = false;
        }

        public SessionVariable(string Name, string Value,bool VisibleAsSystemVariable)
        {
            this.Name = Name;
            this.Value = Value;
            this.VisibleAsSystemVariable = VisibleAsSystemVariable;
        }
    }
}
