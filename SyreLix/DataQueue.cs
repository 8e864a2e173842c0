using System;
using System.Runtime.InteropServices;

namespace SyreLix
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ComVisible(true)]
    public class DataQueue<T>
    {
        private readonly T[] mQueue;         // the actual data
        private readonly int mMaxSize;          // the maximum size of the queue
        private int mHead;                      // where to add the next byte
        private int mTail;                      // where to get the next byte
        private int mSize;                      // the current number of bytes
        private readonly object mQueueLock;     // Use to synchronize the queue

        public DataQueue(int maxSize)
        {
            mMaxSize = maxSize;     // set the maximum size
            mQueue = new T[maxSize];     // create the queue
            mHead = 0;              // initialize the head position
            mTail = 0;              // initialize the tail position
            mSize = 0;              // initialize the queue size
            mQueueLock = this;          // set up the lock
        }

        public bool IsEmpty
        {
            get
            {
                return (mSize == 0);    // if there is data, it's not empty
            }
        }

        public bool IsFull
        {
            get
            {
                return (mSize == mMaxSize);     // if the size equals the max, it's full
            }
        }

        public int Length
        {
            get
            {
                return mSize;   // return the data size
            }
        }

        public int MaximumLength
        {
            get
            {
                return mMaxSize;    // return the MaxSize
            }
        }

        public void Add(T item)
        {
            lock(mQueueLock)
            {                
                if (IsFull)     // make sure there's room in the Queue
                    throw new Exception("DataQueue Overflow.");

                mSize++;    // increment the size              
                mQueue[mHead++] = item;    // add the byte

                // reset the head if necessary
                if (mHead >= mMaxSize)
                    mHead %= mMaxSize;
            } // unlock the mQueueLock
        }

        // NOTE: Since multiple characters could be added using this function, the
        // Queue could be overflowed even if the IsFull flag is not set if the
        // resulting Queue Length is > MaxLength.
        public void Add(T[] data)
        {
            if (mSize + data.Length > mMaxSize) // make sure the data will fit
                throw new Exception("DataQueue Overflow.");

            // add the new bytes. No need to lock here because we know the array has
            // room for the new data and the Add(T) function already handles locking
            foreach (T item in data)
                Add(item);
        }

        public T Get()   // get the next character in the Queue
        {
            if (IsEmpty)
                throw new Exception("DataQueue Underflow");

            T retVal;
            lock(mQueueLock)
            {                 
                mSize--;    // decrement the size

                retVal = mQueue[mTail++]; // get the next character

                if (mTail >= mMaxSize)
                    mTail %= mMaxSize;

            } // unlock the mQueueLock

            return retVal;
        }

        public T[] Get(ref int size) // copies the first 'size' chars into an array
        {                               // and returns the number read. Then shrink 
                                        // QueueSize by that number
            T[] retVal = new T[size]; // create a new array to hold the data
            int count = 0;

            while (mSize > 0 && count < size) // read until we have read as much as requested or the array is empty
                retVal[count++] = Get();

            size = count;   // return the number of chars we got
            
            return retVal;
        }        

        public T[] Peek(ref int size)     // returns (copies) the first 'size' chars 
                                            // in the Queue without changing the Queue Size

        {
            T[] retVal = new T[size];
            int count = 0, index = 0;

            lock (mQueueLock)
            {
                while (mSize > count && count < size)    // read until we have read as much as requested or the array is empty
                {
                    // get the index in the array that contains the data without changing the tail index
                    index = mTail + count;
                    if (index >= mMaxSize)  // check to make sure we didn't wrap around
                        index %= mMaxSize;

                    retVal[count++] = mQueue[index];
                }
            }

            size = count;   // return the number of chars we got

            return retVal;
        }

        public void Clear() // this will 'Remove' any data in the buffer and make it appear like the 
                            // buffer is empty.
        {
            lock(mQueueLock) // lock the queue
            {
                mHead = 0;  // reset the head to 0
                mTail = 0;  // reset the tail to 0
                mSize = 0;  // reset the size to 0
            } // unlock the queue
        }        
    }
}
