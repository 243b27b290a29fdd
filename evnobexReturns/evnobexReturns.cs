/*
 * Holds the outcome of a call: an integer Code where 0 means success, one Value, a list of values
 * and a list of error messages. The constructor creates both lists, and Reset empties them in
 * place, so callers already holding them see them cleared. CopyFrom replaces Code and the values
 * from another result but appends its messages and leaves Value unchanged.
 */
using System.Collections.Generic;
using System.Runtime.CompilerServices;

namespace evnobex
{
    public class evnobexReturns
    {
        // The Code of a call that went well; any other Code is a failure.
        public const int CODE_SUCCESS = 0;

        public enum evnobexResults
        {
            /// <summary>
            /// Bound to CODE_SUCCESS so the enum and the constant stay equal.
            /// </summary>
            Success = CODE_SUCCESS,
            GeneralFailure = 1
        }

        private int m_Code;
        private List<string> m_ErrorMessages;
        private List<object> m_Values;
        private object m_Value;

        public evnobexReturns()
        {
            m_Values = new List<object>();
            m_ErrorMessages = new List<string>();
            // Reset must run after both lists exist, since it clears them.
            Reset();
        }

        public int Code
        {
            get
            {
                return m_Code;
            }
            set
            {
                m_Code = value;
            }
        }

        public object Value
        {
            get
            {
                return m_Value;
            }
            set
            {
                // GetObjectValue stores a fresh copy of a boxed value type rather than sharing the
                // caller's box.
                m_Value = RuntimeHelpers.GetObjectValue(value);
            }
        }

        public object ErrorMessage
        {
            get
            {
                if (m_ErrorMessages.Count > 0)
                {
                    return m_ErrorMessages[0];
                }
                else
                {
                    // An empty string, not null, is returned when no message was added.
                    return "";
                }
            }
        }

        public List<string> ErrorMessages
        {
            get
            {
                return m_ErrorMessages;
            }
            set
            {
                m_ErrorMessages = value;
            }
        }

        public List<object> Values
        {
            get
            {
                return m_Values;
            }
            set
            {
                m_Values = value;
            }
        }

        public void Reset()
        {
            Code = 0;
            Value = null;
            m_Values.Clear();
            ErrorMessages.Clear();
        }

        public int AddErrorMessage(string sErrorMessage)
        {
            m_ErrorMessages.Add(sErrorMessage);
            // Returns the new message's index, so the first message gives 0.
            return m_ErrorMessages.Count - 1;
        }

        public void AddValue(object value)
        {
            m_Values.Add(RuntimeHelpers.GetObjectValue(value));
        }

        public void CopyFrom(evnobexReturns srcResult)
        {
            Code = srcResult.Code;
            m_Values.Clear();
            foreach (object item in srcResult.Values)
            {
                object addValue = RuntimeHelpers.GetObjectValue(item);
                AddValue(RuntimeHelpers.GetObjectValue(addValue));
            }

            // Messages are appended without clearing, so a target holding one message that copies
            // two ends up with three.
            foreach (string message in srcResult.ErrorMessages)
            {
                string addMsg = message;
                AddErrorMessage(addMsg);
            }
        }
    }
}
