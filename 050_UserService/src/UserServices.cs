/*
 * Wraps user services and their observers in objects that sort by id, and lets a provider hand out
 * queued snapshots of its service. Setting a provider's Update to true enqueues a clone of the
 * service, and reading ServiceUpdate dequeues the oldest clone or falls back to the live service,
 * all under one lock. Observers list the service ids they need and take a list of services through
 * RequiredServices.
 */
using System;
using System.Collections.Generic;

namespace UserService
{
    public class UserServiceObserver : IComparable
    {
        public UserServiceObserver(string id, IUserServiceObserver observerObject)
        {
            this.Id = id;
            this.ObserverObject = observerObject;
            this.Update = true;
        }
        public string Id { get;private set; }
        public bool Update { get; set; }
        public IUserServiceObserver ObserverObject { get; private set; }

        public int CompareTo(object toCompare)
        {
            // Any argument that is not an observer, null included, gives 1, so this instance sorts
            // after it.
            int compared = 1;
            if(toCompare is UserServiceObserver observer)
            {
                compared = Id.CompareTo(observer.Id);
            }
            return compared;
        }
    }

    public class UserServiceProvider : IComparable
    {
        public readonly IUserService Service;
        private object Sync { get; set; }
        private Queue<IUserService> ServiceUpdates {  get; set; }
        private bool UpdatesAvailable => ServiceUpdates.Count > 0;
        public UserServiceProvider(IUserService service)
        {
            this.Service = service;
            Sync = new object();
            ServiceUpdates = new Queue<IUserService>();
        }
        public IUserService ServiceUpdate
        {
            get
            {
                lock (Sync)
                {
                    if (UpdatesAvailable)
                    {
                        // Each read removes one snapshot: after one Update = true, the first read
                        // returns the clone and the second returns the live Service.
                        return ServiceUpdates.Dequeue();
                    }

                    return Service;
                }
            }
        }
        public bool Update
        {
            get
            {
                lock (Sync)
                {
                    return UpdatesAvailable;
                }
            }
            set
            {
                lock (Sync)
                {
                    // Assigning false does nothing, so this setter cannot clear snapshots already
                    // queued.
                    if (value)
                    {
                        // Each true assignment queues its own clone, so setting true three times
                        // gives three reads of clones before Service is returned again.
                        ServiceUpdates.Enqueue((IUserService)Service.Clone());
                    }
                }
            }
        }

        public int CompareTo(object toCompare)
        {
            int compared = 1;
            if(toCompare is UserServiceProvider provider)
            {
                // Providers are ordered by the Id of their wrapped service.
                compared = Service.Id.CompareTo(provider.Service.Id);
            }
            return compared;
        }
    }

    public interface IUserService : ICloneable
    {
        string Id { get; }
    }
    public interface IUserServiceProviders
    {
        List<UserServiceProvider> ProvidedServices { get; }
    }
    public interface IUserServiceObservers
    {
        List<UserServiceObserver> ProvidedObservers { get; }
    }
    public interface IUserServiceObserver
    {
        List<string> RequiredServiceIds { get; }
        void RequiredServices(List<IUserService> Services);
    }
}
