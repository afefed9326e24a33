/*
 * Presents a native application, reached through raw interface pointers, as the managed
 * host-application interfaces it declares. It also holds busy and enablement flags. Seven events
 * each keep a private delegate field. Their add and remove accessors combine or remove handlers
 * under a lock on the instance, and a matching protected raise method invokes the current list.
 * FullName joins Name and VersionName, and Dispose(true) passes cleanup to ReleaseResources.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Honeycomb.Sdk.v1_2.HostApplication;
using Honeycomb.Sdk.v1_2.HostApplication.Events;
using Honeycomb.Sdk.v1_2.HostApplication.Licensing;


namespace RenbeTix
{
    public partial class PcdmisHostApplication : IHostApplication, IHostApplicationInfo,
                                         IHostApplicationLicenseSoftwareMaintenanceAgreement, IHostApplicationLicenseMachine,
                                         IHostApplicationIsOperatorMode, IHostApplicationIsProtectedMode, IHostApplicationOpen,
                                         IHostApplicationOpenOnline, IHostApplicationOpenWithCAD, IHostApplicationOpenOnlineWithCAD,
                                         IHostApplicationCreate, IHostApplicationCreateOnline, IHostApplicationCreateWithCAD,
                                         IHostApplicationCreateOnlineWithCAD, IHostApplicationCreateFromTemplate,
                                         IHostApplicationCreateFromTemplateOnline, IHostApplicationCreateFromTemplateWithCAD,
                                         IHostApplicationCreateFromTemplateOnlineWithCAD, IHostApplicationIsBusy,
                                         IHostApplicationEventBusy, IHostApplicationCurrentLanguage, IHostApplicationEventOpened,
                                         IHostApplicationEventCreated, IHostApplicationEventSaved, IHostApplicationEventClosed,
                                         IHostApplicationIsOnLine, IHostApplicationDefaultItemLocations, IHostApplicationInstallationPath,
                                         IHostApplicationShowOpenRoutineDialog, IHostApplicationShowCreateRoutineDialog,
                                         IHostApplicationEventCanOpenRoutine, IHostApplicationEventCanCreateRoutine, IDisposable
    {
        private ValueType pippo;

        // These are unmanaged pointers to native objects, and the garbage collector neither tracks
        // nor frees what they point to.
        private unsafe IBaseApplication* baseApplication;

        private unsafe IBaseApplicationInfo* baseApplicationInfo;

        private unsafe IBaseMachine* baseMachine;

        private unsafe IBaseRoutines* baseRoutines;

        private unsafe IBaseRoutine* baseRoutine;

        private unsafe IBaseLanguages* baseLanguages;

        private unsafe IBaseApplicationEventsSink* baseApplicationEventSink;

        private unsafe CStdioFile* debugFile;

        private bool useDebugFile;

        private bool isBusy;

        private bool wasOpenFileEnabled;

        private bool isOpenFileEnabled;

        private bool wasNewFileEnabled;

        private bool isNewFileEnabled;

        private bool isConnectingToOnLineMachine;

        private int connectedOnLineMachineCounter;

        // These are the backing delegates for the seven events below. Each is null while no
        // handler is subscribed, and every raise method tests for that before invoking.
        private HostApplicationBusyHandler busyHandler;

        private HostApplicationOpenHandler openedHandler;

        private HostApplicationCreateHandler createdHandler;

        private HostApplicationSaveHandler savedHandler;

        private HostApplicationCloseHandler closedHandler;

        private HostApplicationEventCanOpenRoutineHandler canOpenRoutineHandler;

        private HostApplicationEventCanCreateRoutineHandler canCreateRoutineHandler;

        public virtual event HostApplicationBusyHandler OnHostApplicationEventBusy
        {
            // Synchronized add and remove accessors lock this instance, so two concurrent
            // subscribers cannot lose each other's handler during the read-combine-write of the
            // field.
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                // Delegate.Combine returns a new multicast delegate. Adding the same handler twice
                // makes it run twice, and combining with a null field just yields the new handler.
                this.busyHandler = (HostApplicationBusyHandler)Delegate.Combine(this.busyHandler, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                // Delegate.Remove drops the last occurrence of the handler. Removing a handler
                // that was never added leaves the field unchanged, and removing the only handler
                // sets the field back to null.
                this.busyHandler = (HostApplicationBusyHandler)Delegate.Remove(this.busyHandler, value);
            }
        }

        // The field is first copied into a local, so a handler removed on another thread between
        // the null test and the call cannot cause a null dereference. Handlers run synchronously
        // on the raising thread in subscription order, and an exception from one of them stops the
        // rest.
        [SpecialName]
        protected virtual void raise_OnHostApplicationEventBusy(IHostApplication i_Sender, [MarshalAs(UnmanagedType.U1)] bool i_IsBusy)
        {
            HostApplicationBusyHandler hostApplicationBusyHandler = this.busyHandler;
            if (hostApplicationBusyHandler != null)
            {
                hostApplicationBusyHandler(i_Sender, i_IsBusy);
            }
        }

        public virtual event HostApplicationOpenHandler OnHostApplicationEventOpened
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.openedHandler = (HostApplicationOpenHandler)Delegate.Combine(this.openedHandler, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.openedHandler = (HostApplicationOpenHandler)Delegate.Remove(this.openedHandler, value);
            }
        }

        [SpecialName]
        protected virtual void raise_OnHostApplicationEventOpened(IHostApplication i_Sender, Honeycomb.Sdk.v1_0.Adapter.Service.Nodes.IFile i_File)
        {
            HostApplicationOpenHandler hostApplicationOpenHandler = this.openedHandler;
            if (hostApplicationOpenHandler != null)
            {
                hostApplicationOpenHandler(i_Sender, i_File);
            }
        }

        // Created and Saved follow the same accessor and raise pattern as Opened, each with its
        // own delegate field, so subscribing to one event does not deliver the others.
        public virtual event HostApplicationCreateHandler OnHostApplicationEventCreated
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.createdHandler = (HostApplicationCreateHandler)Delegate.Combine(this.createdHandler, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.createdHandler = (HostApplicationCreateHandler)Delegate.Remove(this.createdHandler, value);
            }
        }

        [SpecialName]
        protected virtual void raise_OnHostApplicationEventCreated(IHostApplication i_Sender, Honeycomb.Sdk.v1_0.Adapter.Service.Nodes.IFile i_File)
        {
            HostApplicationCreateHandler hostApplicationCreateHandler = this.createdHandler;
            if (hostApplicationCreateHandler != null)
            {
                hostApplicationCreateHandler(i_Sender, i_File);
            }
        }

        public virtual event HostApplicationSaveHandler OnHostApplicationEventSaved
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.savedHandler = (HostApplicationSaveHandler)Delegate.Combine(this.savedHandler, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.savedHandler = (HostApplicationSaveHandler)Delegate.Remove(this.savedHandler, value);
            }
        }

        [SpecialName]
        protected virtual void raise_OnHostApplicationEventSaved(IHostApplication i_Sender, Honeycomb.Sdk.v1_0.Adapter.Service.Nodes.IFile i_File)
        {
            HostApplicationSaveHandler hostApplicationSaveHandler = this.savedHandler;
            if (hostApplicationSaveHandler != null)
            {
                hostApplicationSaveHandler(i_Sender, i_File);
            }
        }

        public virtual event HostApplicationCloseHandler OnHostApplicationEventClosed
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.closedHandler = (HostApplicationCloseHandler)Delegate.Combine(this.closedHandler, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.closedHandler = (HostApplicationCloseHandler)Delegate.Remove(this.closedHandler, value);
            }
        }

        // Closed handlers also receive the saved flag. It is marshalled as a one-byte boolean when
        // called through interop.
        [SpecialName]
        protected virtual void raise_OnHostApplicationEventClosed(IHostApplication i_Sender, Honeycomb.Sdk.v1_0.Adapter.Service.Nodes.IFile i_File, [MarshalAs(UnmanagedType.U1)] bool i_Saved)
        {
            HostApplicationCloseHandler hostApplicationCloseHandler = this.closedHandler;
            if (hostApplicationCloseHandler != null)
            {
                hostApplicationCloseHandler(i_Sender, i_File, i_Saved);
            }
        }

        // CanOpenRoutine and CanCreateRoutine handlers take a sender and a boolean, like the busy
        // event, but they are held in separate fields. i_IsBusy is forwarded exactly as passed.
        public virtual event HostApplicationEventCanOpenRoutineHandler OnHostApplicationEventCanOpenRoutine
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.canOpenRoutineHandler = (HostApplicationEventCanOpenRoutineHandler)Delegate.Combine(this.canOpenRoutineHandler, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.canOpenRoutineHandler = (HostApplicationEventCanOpenRoutineHandler)Delegate.Remove(this.canOpenRoutineHandler, value);
            }
        }

        [SpecialName]
        protected virtual void raise_OnHostApplicationEventCanOpenRoutine(IHostApplication i_Sender, [MarshalAs(UnmanagedType.U1)] bool i_IsBusy)
        {
            HostApplicationEventCanOpenRoutineHandler hostApplicationEventCanOpenRoutineHandler = this.canOpenRoutineHandler;
            if (hostApplicationEventCanOpenRoutineHandler != null)
            {
                hostApplicationEventCanOpenRoutineHandler(i_Sender, i_IsBusy);
            }
        }

        public virtual event HostApplicationEventCanCreateRoutineHandler OnHostApplicationEventCanCreateRoutine
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.canCreateRoutineHandler = (HostApplicationEventCanCreateRoutineHandler)Delegate.Combine(this.canCreateRoutineHandler, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.canCreateRoutineHandler = (HostApplicationEventCanCreateRoutineHandler)Delegate.Remove(this.canCreateRoutineHandler, value);
            }
        }

        [SpecialName]
        protected virtual void raise_OnHostApplicationEventCanCreateRoutine(IHostApplication i_Sender, [MarshalAs(UnmanagedType.U1)] bool i_IsBusy)
        {
            HostApplicationEventCanCreateRoutineHandler hostApplicationEventCanCreateRoutineHandler = this.canCreateRoutineHandler;
            if (hostApplicationEventCanCreateRoutineHandler != null)
            {
                hostApplicationEventCanCreateRoutineHandler(i_Sender, i_IsBusy);
            }
        }

        // Name and VersionName are joined with one space: Name "X" and VersionName "Y" give "X Y".
        // A null part formats as an empty string and leaves a stray leading or trailing space.
        public virtual string FullName
        {
            get
            {
                string version = this.VersionName;
                string name = this.Name;
                string result = string.Format("{0} {1}", name, version);
                // Keeps this instance reachable until the string is built, so it cannot be
                // collected while its properties are still in use.
                GC.KeepAlive(this);
                return result;
            }
        }

        // Cleanup runs only when disposing is true, so a call with false does nothing here.
        protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
        {
            if (disposing)
            {
                this.ReleaseResources();
            }
        }

        // After cleanup, SuppressFinalize tells the runtime that no finalizer needs to run for
        // this object.
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
            GC.KeepAlive(this);
        }
    }
}
