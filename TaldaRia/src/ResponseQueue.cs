using System.Collections.Generic;
using System;
using System.Collections;

namespace TaldaRia
{
    #region Private response structure class

    /// <summary>
    /// Thread-safe priority queue with a size limit. Higher priority comes out first, and FIFO
    /// order is kept among entries of equal priority.
    /// </summary>
    public class ResponseQueue
    {
        #region Queue response structure

        // Response structure
        public struct Response
        {
            public int ResponseID;   // Unique response ID
            public int Priority;     // Queue Priority
            public byte[] Buffer;    // Response data

            public void Initialize()
            {
                Buffer = null;
                ResponseID = -1;
                Priority = 0;
            }
            public string StringBuffer
            {
                get
                {
                    string responseStr = "";
                    // Reads up to the first zero byte. A Response with a null Buffer, as
                    // Initialize leaves it, throws here.
                    foreach (byte character in Buffer)
                    {
                        if (character == 0) break;
                        responseStr += (char)character;
                    }
                    return (responseStr);
                }
            }
        }
        #endregion
        #region Internal definitions
        // Queuing errors
        private const int RESPONSE_MISMATCH = 0x0100;
        private const int BUFFER_EMPTY = 0x0400;
        private const int BUFFER_FULL = 0x0800;

        // Message lengths
        private const int MESSAGE_LENGTH = 65;

        // Quick indexes
        private const int RESPONSE_TYPE_FIELD = 1;
        #endregion
        #region Private data
        /// <summary>
        /// Entries beyond this limit cause the oldest-positioned entry at the head to be dropped,
        /// not the lowest priority one.
        /// </summary>
        int _maxCount;                   // Length of buffer (response can be overwritten)
        int _count;                      // Number of responses currently queued
        int _lastResponseID;             // Unique identifier for successive responses
        #endregion
        #region Internal data
        ArrayList _responseList;         // Array list buffer for responses
        object _myLock;                  // Lock object for critical ssections
        #endregion

        #region Constructors
        public ResponseQueue()
        {
            _count = 0;
            _maxCount = 20;
            _lastResponseID = -1;
            _responseList = new ArrayList();
            _myLock = new object();
        }
        #endregion

        #region Public API

        public int MaxCount { get { return (_maxCount); } set { _maxCount = value; } }
        public int Count { get { return (_count); } }
        public int LastResponseID { get { return (_lastResponseID); } }
        public void AddResponse(byte[] buffer, int priority)
        {
            byte[] Buffer;
            Response ResponseEvent;
            int InsertPoint;

            lock (_myLock)
            {
                Buffer = new byte[buffer.Length];

                // If about to elevate the buffer index, overwrite response at 0;
                if (_responseList.Count == _maxCount)
                {
                    // When the queue is full, the head entry is dropped, which is the highest
                    // priority entry. The new response is then added.
                    _responseList.RemoveAt(0);
                }

                // Also false when MaxCount was lowered below the current count. In that case the
                // new response is silently discarded.
                if (_responseList.Count < _maxCount)
                {
                    Array.Copy(buffer, Buffer, buffer.Length);
                    ResponseEvent = new Response();
                    // IDs go up by one per accepted response, starting at 0, so a gap in the IDs
                    // shows that a response was dropped.
                    ResponseEvent.ResponseID = _lastResponseID = _lastResponseID + 1;
                    ResponseEvent.Buffer = Buffer;
                    ResponseEvent.Priority = priority;

                    InsertPoint = _responseList.Count;
                    // The new entry goes in front of the first entry with strictly lower priority.
                    // Equal priorities keep their arrival order.
                    for (int Index = 0; Index < _responseList.Count; Index++)
                    {
                        Response QueuedResponse = (Response)_responseList[Index];
                        if (ResponseEvent.Priority > QueuedResponse.Priority)
                        {
                            InsertPoint = Index;
                            break;
                        }
                    }
                    _responseList.Insert(InsertPoint, ResponseEvent);   // Add the response event at the buffer tail
                    _count = _responseList.Count;
                }
            }
        }

        /// <summary>
        /// Queue response from string buffer
        /// </summary>
        public void AddResponse(string buffer, int priority)
        {
            byte[] Buffer;

            // The lock is taken again inside AddResponse. Monitor is reentrant, so this does not
            // deadlock.
            lock (_myLock)
            {
                Buffer = new byte[buffer.Length];
                for (int Index = 0; Index < buffer.Length; Index++)
                {
                    // Each char is narrowed to its low byte.
                    Buffer[Index] = (byte)buffer[Index];
                }
                AddResponse(Buffer, priority);
            }
        }

        /// <summary>
        /// Get the next response from the head of the queue
        /// </summary>
        public Response GetNextResponse()
        {
            Response ResponseEvent;

            lock (_myLock)
            {
                // On an empty queue the result has ResponseID -1 and a null Buffer. Check the
                // ResponseID before using the result.
                ResponseEvent = new Response();
                ResponseEvent.Initialize();
                if (_responseList.Count > 0)
                {
                    ResponseEvent = (Response)_responseList[0];    // Get the response event from the head of the buffer
                    _responseList.RemoveAt(0);
                    _count = _responseList.Count;
                }
            }
            return (ResponseEvent);
        }

        /// <summary>
        /// Clear the response buffer
        /// </summary>
        public void Clear()
        {
            lock (_myLock)
            {
                _responseList.Clear();
                _count = _responseList.Count;
            }
        }

        /// <summary>
        /// Peek at the response at the head of the queue
        /// </summary>
        public Response PeekResponse()
        {
            lock (_myLock)
            {
                Response ResponseEvent = new Response();
                ResponseEvent.Initialize();
                if (_responseList.Count > 0)
                {
                    ResponseEvent = (Response)_responseList[0];    // Get the response event from the head of the buffer
                }
                return (ResponseEvent);
            }
        }
        #endregion
    }
    #endregion
}
