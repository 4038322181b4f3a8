/*
 * EvdaviaCollection keys each stored entity by its ID through GetKeyForItem.
 */
using System;

namespace Evdavia.NET.Interfaces
{
    public interface IEvdaviaObject
    {
        String ID { get; set; }
        String Name { get; set; }
        IEvdaviaObject Parent { get; set; }
    }
}
