/*
 * Represents a tenant whose parent is expected to be an IRepository. Its Code lives either in the
 * shared GlobalSessionState or in this instance, depending on a flag set at construction. The
 * default constructor leaves the flag false, so those tenants all read and write the same
 * session-wide code.
 */
using Evdavia.NET.Interfaces;
using FENVELIN;
using Evdavia.NET.Metabase;
using Evdavia.NET.InternalConnectivity;


namespace Evdavia.NET
{
    public class Tenant : EvdaviaObject, ITenant
    {
        private bool _dbNative = false;
        private string _tenantcode;
        private ITenantDBConnection _tenantdbconn;

        public Tenant()
            : base()
        {

        }

        /// <summary>
        /// Passing true keeps Code inside this instance. Passing false behaves like the default
        /// constructor.
        /// </summary>
        public Tenant(bool dbNative)
            : this()
        {
            _dbNative = dbNative;
            _tenantdbconn = null;
        }

        /// <summary>
        /// If Parent is set but does not implement IRepository, the cast throws
        /// InvalidCastException. A null Parent returns null.
        /// </summary>
        public IApplication Application
        {
            get
            {
                if (base.Parent != null)
                {
                    IRepository application = (IRepository) base.Parent;

                    return application.Application;
                }
                return null;
            }
        }

        public IRepository Repository
        {
            get
            {
                if (base.Parent != null)
                {
                    IRepository repository = (IRepository)base.Parent;

                    return repository;
                }
                return null;
            }
        }

        /// <summary>
        /// On a tenant that is not DB-native, setting Code changes the value seen by every other
        /// non-native Tenant, because it writes to the static GlobalSessionState.TenantCode.
        /// </summary>
        public string Code
        {
            get
            {
                if (!_dbNative)
                {
                    return GlobalSessionState.TenantCode;
                }

                return _tenantcode;
            }
            set
            {
                if (!_dbNative)
                {
                    GlobalSessionState.TenantCode = value;
                    return;
                }

                _tenantcode = value;
            }
        }

        /// <summary>
        /// This is a plain stored reference. Neither constructor sets it to anything other than
        /// null.
        /// </summary>
        public ITenantDBConnection DBConnection
        {
            get
            {
                return _tenantdbconn;
            }
            set
            {
                _tenantdbconn = value;
            }
        }
    }
}
