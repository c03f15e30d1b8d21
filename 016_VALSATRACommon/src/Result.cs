/*
 * Carries a success flag and a message. The factories leave the message null on success, and
 * ThrowIfError turns a failure into an exception carrying that message.
 */
using System;

namespace VALSATRA.Common
{
    public class Result
    {
        public Result()
        {
        }

        public Result(bool isSuccess, string message)
        {
            IsSuccess = isSuccess;
            Message = message;
        }

        public bool IsSuccess { get; set; }

        public string Message { get; set; }

        public static Result CreateSuccess()
        {
            return new Result(true, null);
        }

        public static Result CreateFailure(string message)
        {
            return new Result(false, message);
        }

        public void ThrowIfError()
        {
            if (!IsSuccess)
            {
                throw new ApplicationException(Message);
            }
        }

        public void ThrowIfError<TException>()
            where TException : Exception
        {
            if (!IsSuccess)
            {
                // Builds TException by reflection with the message as its sole argument, so the
                // type needs a public constructor taking one string or Activator throws instead.
                throw (TException)Activator.CreateInstance(typeof(TException), Message);
            }
        }
    }
}
