using System;
using System.Collections.Generic;
using System.Text;
using Simply.Domain.Utility;

namespace Simply.SData.Utility
{
    /// <summary>
    /// Handle logging for synchronizing operations
    /// </summary>
    public class SDataLogger
    {
        #region fields
        private List<SDataLogLine> m_loggingList;
        private int[] m_successCounter;
        private int m_failCounter;
        private static SDataLogger m_instance;
        #endregion

        #region public enums
        /// <summary>
        /// Define the level of importance of logging string in framework's logging
        /// </summary>
        public enum SDataLoggingLevel
        {
            /// <summary>
            /// For successfully retunred object logging
            /// </summary>
            Information,
            /// <summary>
            /// Not used
            /// </summary>
            Warning,
            /// <summary>
            /// For failure operation logging
            /// </summary>
            Error
        }
        #endregion

        #region embedded class

        /// <summary>
        /// Define logging data structure
        /// </summary>
        public class SDataLogLine
        {
            #region fields
            private SDataLoggingLevel m_logginglevel;
            private string m_number;
            private SDataSyncInfo.SDataType m_loggingType;
            private SDataSyncInfo.SDataAction m_action;
            private string m_details;
            #endregion

            /// <summary>
            /// Constructor with action parameter
            /// </summary>
            /// <param name="level">Logging level</param>
            /// <param name="number">Main string for context, normally name, number or id</param>
            /// <param name="type">Resource kind</param>
            /// <param name="action">Sync action</param>
            /// <param name="details">Details string</param>
            public SDataLogLine(SDataLoggingLevel level, string number, SDataSyncInfo.SDataType type, SDataSyncInfo.SDataAction action, string details)
            {
                m_logginglevel = level;
                m_number = number;
                m_loggingType = type;
                m_action = action;
                m_details = details;
            }

            /// <summary>
            /// Constructor without action params
            /// </summary>
            /// <param name="level">Logging level</param>
            /// <param name="number">Main string for context, normally name, number or id</param>
            /// <param name="type">Resource kind</param>
            /// <param name="details">Details string</param>
            public SDataLogLine(SDataLoggingLevel level, string number, SDataSyncInfo.SDataType type, string details)
            {
                m_logginglevel = level;
                m_number = number;
                m_loggingType = type;
                m_details = details;
            }
            #region properties

            /// <summary>
            /// Read-only
            /// Return logging level
            /// </summary>
            public SDataLoggingLevel LoggingLevel
            {
                get { return m_logginglevel; }
 
            }

            /// <summary>
            /// Read-only
            /// Record number
            /// </summary>
            public string RecordNumber
            {
                get
                {
                    return m_number;
                }
            }

            /// <summary>
            /// Read-only
            /// Text for the logging type, defined in SDataSyncInfo.GetString
            /// </summary>
            public string LoggingTypeText
            {
                get
                {
                    return SDataSyncInfo.GetString(m_loggingType);
                }
            }

            /// <summary>
            /// Log type enum
            /// </summary>
            public SDataSyncInfo.SDataType LoggingType
            {
                get
                {
                    return m_loggingType;
                }
            }

            /// <summary>
            /// Read-only
            /// Text for the logging action, defined in SDataSyncInfo.GetString
            /// </summary>
            public string ActionText
            {
                get
                {
                    return SDataSyncInfo.GetString(m_action);
                }
            }

            /// <summary>
            /// Log action enum
            /// </summary>
            public SDataSyncInfo.SDataAction ActionType
            {
                get
                {
                    return m_action;
                }
            }

            /// <summary>
            /// Details
            /// </summary>
            public string Details
            {
                get
                {
                    return m_details;
                }
            }
            #endregion

        }
        #endregion

        /// <summary>
        /// Protected constructor, initialize fields
        /// </summary>
        protected SDataLogger()
        {
            m_loggingList = new List<SDataLogLine>();
            m_successCounter = new int[(int)SDataSyncInfo.SDataType.TOTAL];
            m_failCounter = 0;
        }

        #region singleton

        /// <summary>
        /// ReadOnly.
        /// This is singleton instance
        /// </summary>
        public static SDataLogger Instance
        {
            get
            {
                if (m_instance == null)
                {
                    m_instance = new SDataLogger();
                }
                return m_instance;
            }
        }

        #endregion
        
        #region private helper function

        /// <summary>
        /// Internal method to add logline
        /// </summary>
        /// <param name="line">SDataLogLine</param>
        private void AddLogging(SDataLogLine line)
        {
            m_loggingList.Add(line);
        }

        /// <summary>
        /// Read-only.
        /// List of loggings, use foreach to iterate the logging list
        /// </summary>
        public List<SDataLogLine> Loggings
        {
            get
            {
                return m_loggingList;
            }
        }
        #endregion

        #region logging & counter ops

        /// <summary>
        /// Add info log
        /// </summary>
        /// <param name="number">Display name</param>
        /// <param name="details">Details string</param>
        /// <param name="type">Sync resource kind</param>
        public void AddInfo(string number, string details, SDataSyncInfo.SDataType type)
        {
            AddLogging(new SDataLogLine(SDataLoggingLevel.Information, 
                                        number, type, SDataSyncInfo.SDataAction.Unknown, details));
        }

        /// <summary>
        /// Add info log
        /// </summary>
        /// <param name="name">Display name</param>
        /// <param name="details">Details string</param>
        /// <param name="type">Sync resource kind</param>
        /// <param name="newRecord">If the record is new, if not type is Updated</param>
        public void AddInfo(string name, string details, SDataSyncInfo.SDataType type, bool newRecord)
        {
            SDataSyncInfo.SDataAction action = newRecord ? SDataSyncInfo.SDataAction.Added : SDataSyncInfo.SDataAction.Updated;
            AddLogging(new SDataLogLine(SDataLoggingLevel.Information, name, type, action, details));
        }

        /// <summary>
        /// Add error log
        /// </summary>
        /// <param name="name">Display name</param>
        /// <param name="details">Details string</param>
        /// <param name="type">Sync resource kind</param>
        public void AddError(string name, string details, SDataSyncInfo.SDataType type)
        {
            AddLogging(new SDataLogLine(SDataLoggingLevel.Error, name, type, SDataSyncInfo.SDataAction.Conflict, details));
        }

        /// <summary>
        /// Get count of logging type
        /// </summary>
        /// <param name="type">Sync resource kind</param>
        /// <returns></returns>
        public int GetCount(SDataSyncInfo.SDataType type)
        {
            return m_successCounter[(int)type];
        }

        /// <summary>
        /// Get count of failures
        /// </summary>
        /// <returns></returns>
        public int GetFailCount()
        {
            return m_failCounter;
        }

        /// <summary>
        /// Add count for success sync (new record)
        /// </summary>
        /// <param name="type">Sync resource kind</param>
        public void AddCount(SDataSyncInfo.SDataType type, bool success)
        {
            if (success)
            {
                m_successCounter[(int)type]++;
            }
            else
            {
                m_failCounter++;
            }
        }

        /// <summary>
        /// Clear logging and counter for next sync task
        /// </summary>
        public void ClearLogging()
        {
            Array.Clear(m_successCounter, 0, m_successCounter.Length);
            m_failCounter = 0;
            m_loggingList.Clear();
        }
        #endregion
    }
}
