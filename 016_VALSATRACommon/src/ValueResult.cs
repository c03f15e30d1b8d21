/*
 * Extends the success-and-message result with a typed value, so a caller either reads the value or
 * gets an exception built from the failure message.
 */
using System;

namespace VALSATRA.Common
{
    public class ValueResult<T> : Result
    {
        public ValueResult()
        {
        }

        public ValueResult(T value, bool isSuccess, string message)
            : base(isSuccess, message)
        {
            Value = value;
        }

        public ValueResult(T value, bool isSuccess)
            : this(value, isSuccess, null)
        {
        }

        /// <summary>
        /// Copies the flag and message from an existing result, so a plain failure can be passed on
        /// in typed form with a value attached.
        /// </summary>
        public ValueResult(T value, Result result)
            : this(value, result.IsSuccess, result.Message)
        {
        }

        public T Value { get; set; }

        public static ValueResult<T> CreateSuccess(T value)
        {
            return new ValueResult<T>(value, true);
        }

        public static new ValueResult<T> CreateFailure(string message)
        {
            // Failures store default(T) as Value, so check IsSuccess before reading it.
            return new ValueResult<T>(default(T), false, message);
        }

        public T ReturnValueOrThrowIfError()
        {
            if (!IsSuccess)
            {
                throw new ApplicationException(Message);
            }

            return Value;
        }

        public T ReturnValueOrThrowIfError<TException>()
            where TException : Exception
        {
            if (!IsSuccess)
            {
                throw (TException)Activator.CreateInstance(typeof(TException), Message);
            }

            return Value;
        }
    }
}
