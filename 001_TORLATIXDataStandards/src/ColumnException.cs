/*
 * Holds a record of a problem with one column's value: the column, the kind of problem, the
 * offending value, an optional previous value and a message. It has no base class, so it is passed
 * around as data rather than thrown.
 */
using System;

namespace TORLATIX.Data.Standards
{
    public class ColumnException
    {
        private Column m_column = null;
        private ColumnExceptionType m_type = ColumnExceptionType.Unknown;
        private object m_value = null;
        /// <summary>
        /// The constructor never sets this, so it stays null unless code in the same assembly
        /// assigns OldValue.
        /// </summary>
        private object m_oldValue = null;
        private string m_message = "Unknown column exception!";

        public ColumnException(Column column, ColumnExceptionType type, object value, string message)
        {
            m_column = column;
            m_type = type;
            m_value = value;
            m_message = message;
        }

        /// <summary>
        /// The setters here are internal, so outside code can read these fields but cannot change
        /// them after construction.
        /// </summary>
        public Column _Column
        {
            get { return m_column; }
            internal set { m_column = value; }
        }

        public ColumnExceptionType Type
        {
            get { return m_type; }
            internal set { m_type = value; }
        }

        public object Value
        {
            get { return m_value; }
            internal set { m_value = value; }
        }
        public object OldValue
        {
            get { return m_oldValue; }
            internal set { m_oldValue = value; }
        }

        /// <summary>
        /// Unlike the other properties, this one has a public setter and can be overridden.
        /// </summary>
        public virtual string Message
        {
            get { return m_message; }
            set { m_message = value; }
        }

    }
}
