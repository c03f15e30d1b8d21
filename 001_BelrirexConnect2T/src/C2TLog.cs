using System.Threading;
using System.Collections.Generic;
using System;
using System.IO;
using System.Globalization;


namespace Belrirex.Connect2T
{
    /// <summary>
    /// Handles log activity in its own thread.
    /// Contains Logmode and is used by any other class/thread that needs to log.
    /// </summary>
    public class C2TLog
    {
        //True if the programmer wants Relative log path you should not use
        //"Path.IsPathRooted", that is done in here.... 
        public bool _IsRelativeLogPath = false;

        //Log folder. 
        public string _LogPath = String.Empty;

        //Used by the client if any Exception happens understart the LogHandler or 
        //in the Logging process. 
        public string _LogError = String.Empty;

        //The prefix before the date in the logg
        public string _LogPrefix = @"Log_";

        //The mode of which the programmer want to use internal logging.
        public int _LogMode = 1;

        //True if the log thread is operational  
        public bool Operation;

        //The log thread (state)
        Thread LogHandler;

        //The local Queue with logs to be logged...
        Queue<string> LogQueue;

        //The constructor instantiates:
        // * the LogQueue, the queue for logs to be logged (any additions, 
        //   subtractions are synchronized with a lock on the queue).
        // * the LogHandler, the thread that does the logging
        internal C2TLog()
        {
            Operation = true;

            try
            {
                LogQueue = new Queue<string>();

                LogHandler = new Thread(StartLogHandler);
                LogHandler.Name = "LogHandlerThread";

                LogHandler.IsBackground = true;
                LogHandler.Start();
           }
            catch(Exception e)
            {
                throw new Exception("Failed to start log-handler" + e.Message);
            }
        }

        //The log thread (state)...
        private void StartLogHandler(object obj)
        {
            string LocalLogPath = String.Empty;

            try
            {
                //Wait because the log thread may be started before execution of Connect2T is started.
                Thread.Sleep(180);

                // Keeps running after Operation goes false until the queue is empty, which is what
                // Stop waits on.
                while (Operation || !isLogQueueEmpty())
                {
                    if (!_LogPath.Equals(String.Empty))
                    {
                        try
                        {

                            // A trailing backslash is appended once, so the file name can be
                            // joined directly to the folder.
                            if (!_LogPath.Trim().EndsWith(@"\"))
                                _LogPath = _LogPath.Insert(_LogPath.Length, @"\");
                            
                            if (Path.IsPathRooted(_LogPath))
                                CheckDirectory(_LogPath, out LocalLogPath);
                             
                            else if (_IsRelativeLogPath)
                                CheckDirectory(Path.GetFullPath(_LogPath), out LocalLogPath);

                            else
                                CheckDirectory(Directory.GetDirectoryRoot(_LogPath) + _LogPath, out LocalLogPath);
                        }
                        catch (Exception e)
                        {
                            // On a path error the log goes to the working directory rather than
                            // being dropped.
                            LocalLogPath = String.Empty;
                            _LogError = "LogHandler Exception: " + e.Message.ToString();
                        }

                    }

                    if (LogQueue.Count > 0)
                    {
                        string message = DequeueLog();

                        if (message != null)
                        {
                            //Temporarily save the current CultureInfo
                            //The log uses Culture sv-SE for its dates/times.
                            //Save, change and reset the culture in a thread.CurrentThread.CurrentCulture
                            //This way it does not affect other classes/threads
                            CultureInfo x = Thread.CurrentThread.CurrentCulture;
                            Thread.CurrentThread.CurrentCulture = new CultureInfo("sv-SE");

                            // One file per day; with the culture set here the short date is
                            // formatted the same on every host. A write that fails (the file is
                            // held by another connection's log thread) loses that line, not the
                            // log thread that Stop waits on.
                            try
                            {
                                File.AppendAllText(LocalLogPath + _LogPrefix + DateTime.Now.ToShortDateString() + ".txt",
                                                   message);
                            }
                            catch (Exception e)
                            {
                                _LogError = "LogHandler Exception: " + e.Message.ToString();
                            }

                            //Reset Culture
                            Thread.CurrentThread.CurrentCulture = x;
                        }

                    }
                    // Handles at most one message per 80 ms pass, so a burst empties slowly and
                    // Stop waits accordingly.
                    Thread.Sleep(80);
                }
            }
            catch(Exception e)
            {
                _LogError = "StartLogHandler Exception: " + e.Message.ToString();
            }
        }

        /// <summary>
        /// Reports a missing directory through _LogError and an empty path instead of throwing.
        /// </summary>
        private bool CheckDirectory(string Path, out string LocalLogPath)
        {
           try
           {
                if (Directory.Exists(Path))
                {
                     LocalLogPath = Path;
                     return true;
                }
                else
                {
                    LocalLogPath = String.Empty;
                    _LogError = "Directory " + Path + " does not exist";
                    return false;
                }
            }
            catch(Exception)
            {
                throw;
            }
        }
        /// <summary>
        /// Takes an object so it can be queued on the thread pool directly; anything that is not a
        /// string is ignored.
        /// </summary>
        public void Log(Object state)
        {
            try
            {
                string message = state as string;

                if (message != null)
                {
                    EnqueueLog(message);
                }
            }
            catch(Exception e)
            {
                Console.WriteLine("Log Exception: " + e.Message.ToString());
            }
        }

        internal void EnqueueLog(string Message)
        {
            lock (LogQueue)
            {
                LogQueue.Enqueue("[" + DateTime.Now.ToString() + "]\t" + Message + "\n");
            }
        }
        internal string DequeueLog()
        {
            lock (LogQueue)
            {
                return LogQueue.Dequeue();
            }
        }
        /// <summary>
        /// Reads Count without taking the queue lock.
        /// </summary>
        public bool isLogQueueEmpty()
        {
            return LogQueue.Count <= 0;
        }
    }
}
