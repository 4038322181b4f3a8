using System;
using Evdavia.NET.Interfaces;

namespace Evdavia.NET
{
    /// <summary>
    /// The base of every object of the hierarchy: its ID (the key in its collection), its name
    /// and the object it belongs to.
    /// </summary>
    [Serializable()]
    public class EvdaviaObject : IEvdaviaObject
    {
        public EvdaviaObject()
        {
        }

        public string ID { get; set; }

        public string Name { get; set; }

        public IEvdaviaObject Parent { get; set; }
    }
}
