/*
 * Bounded, thread-safe FIFO of sensor records. Every operation takes the same lock, and once the
 * queue holds capacity records each new one pushes out the oldest.
 */
using System;
using System.Collections.Generic;

namespace DALVETO.Sensor
{
    public class SensorDataQueue
    {
        private Queue<SensorRecord> _queue;
        private int _capacity;
        private Object _lock;

        public SensorDataQueue(int capacity)
        {
            _queue = new Queue<SensorRecord>(capacity);
            _capacity = capacity;
            _lock = new object();
        }

        public void Enqueue(SensorRecord data)
        {
            lock (_lock)
            {
                // With capacity 0 this is true at once, and Dequeue on the empty queue throws
                // InvalidOperationException.
                if (_queue.Count == _capacity)
                {
                    _queue.Dequeue();
                }
                _queue.Enqueue(data);
            }
        }

        public SensorRecord Dequeue()
        {
            lock (_lock)
            {
                // Returns null rather than throwing when empty, as Peek does, so callers must test
                // for null.
                if (_queue.Count > 0)
                {
                    return _queue.Dequeue();
                }
                return null;
            }
        }

        public SensorRecord Peek()
        {
            lock (_lock)
            {
                if (_queue.Count > 0)
                {
                    return _queue.Peek();
                }
                return null;
            }
        }


        public void Clear()
        {
            lock (_lock)
            {
                _queue.Clear();
            }
        }
    }
}
