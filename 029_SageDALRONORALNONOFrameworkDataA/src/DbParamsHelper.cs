/*
 * Builds database command parameters from an entity key, using one process-wide helper that a
 * derived class installs. CreateDbParametersForKey checks the key's runtime type against a string
 * form and four integer KeyInfo forms. On a match it asks DbManager.Instance for one unnamed
 * parameter with the matching DbType. Instance stays null until a derived class calls
 * SetSingleton, and ClearSingleton sets it back to null.
 */
using System;
using System.Data;

namespace Sage.DALRONO.RALNONO.Framework.DataAccess
{
    public abstract class DbParamsHelper
    {
        /// <summary>
        /// Shared by every caller of Instance; the most recent SetSingleton call wins.
        /// </summary>
        private static DbParamsHelper s_Instance;

        protected DbParamsHelper()
        {
        }

        /// <summary>
        /// Returns 1 for any key, which matches the single parameter the base
        /// CreateDbParametersForKey builds.
        /// </summary>
        public virtual int NumberOfColumnsInKey(KeyInfoBase keyInfo)
        {
            return 1;
        }

        /// <summary>
        /// Each match gives a one-element array whose parameter name is string.Empty. A key of any
        /// other type, or a null key, leaves the array null, and that null is returned. For
        /// example, a KeyInfo&lt;short&gt; key gives one Int16 parameter carrying its Key.
        /// </summary>
        public virtual IDbDataParameter[] CreateDbParametersForKey(KeyInfoBase keyInfo)
        {
            IDbDataParameter[] dbDataParameterArray = null;
            if (keyInfo is KeyInfo<string>)
            {
                KeyInfo<string> keyInfo1 = (KeyInfo<string>)keyInfo;
                dbDataParameterArray = new IDbDataParameter[1];
                dbDataParameterArray[0] = DbManager.Instance.CreateParameter(string.Empty, keyInfo1.Key, DbType.String);
            }
            else if (keyInfo is KeyInfo<int> || keyInfo is KeyInfo<int>)
            {
                KeyInfo<int> keyInfo2 = (KeyInfo<int>)keyInfo;
                dbDataParameterArray = new IDbDataParameter[1];
                dbDataParameterArray[0] = DbManager.Instance.CreateParameter(string.Empty, keyInfo2.Key, DbType.Int32);
            }
            else if (keyInfo is KeyInfo<uint> || keyInfo is KeyInfo<uint>)
            {
                KeyInfo<uint> keyInfo3 = (KeyInfo<uint>)keyInfo;
                dbDataParameterArray = new IDbDataParameter[1];
                dbDataParameterArray[0] = DbManager.Instance.CreateParameter(string.Empty, keyInfo3.Key, DbType.UInt32);
            }
            else if (keyInfo is KeyInfo<short> || keyInfo is KeyInfo<short>)
            {
                KeyInfo<short> keyInfo4 = (KeyInfo<short>)keyInfo;
                dbDataParameterArray = new IDbDataParameter[1];
                dbDataParameterArray[0] = DbManager.Instance.CreateParameter(string.Empty, keyInfo4.Key, DbType.Int16);
            }
            else if (keyInfo is KeyInfo<ushort> || keyInfo is KeyInfo<ushort>)
            {
                KeyInfo<ushort> keyInfo5 = (KeyInfo<ushort>)keyInfo;
                dbDataParameterArray = new IDbDataParameter[1];
                dbDataParameterArray[0] = DbManager.Instance.CreateParameter(string.Empty, keyInfo5.Key, DbType.UInt16);
            }
            return dbDataParameterArray;
        }

        public static DbParamsHelper Instance
        {
			[System.Diagnostics.DebuggerStepThrough]
            get
            {
                return DbParamsHelper.s_Instance;
            }
        }

        protected static void SetSingleton(DbParamsHelper instance)
        {
            DbParamsHelper.s_Instance = instance;
        }

        public static void ClearSingleton()
        {
            DbParamsHelper.s_Instance = null;
        }
    }
}
