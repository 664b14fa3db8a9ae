/*
 * Builds the contact-manager sync logic for the API back end by wiring contact, task and
 * appointment sync components to API workers and data wrappers, then handing them to the base
 * class. Create supplies one contacts worker. That worker is shared by the contact sync, by every
 * contact wrapper (as its time adjuster) and by the appointment wrappers. SetSyncExParameters
 * copies the per-kind import, export, delete and update flags onto each component, together with
 * the merge options, the sync anchor and the Outlook worker. TestConnection exercises the API by
 * loading all appointment objects.
 */
using System;
using System.Diagnostics;
using WellaBex.BusinessLayer;
using WellaBex.CommonData;
using WellaBex.Integration.ApiSyncClient.ApiObjects;
using WellaBex.Integration.Outlook.OutlookSync;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;
using WellaBex.Integration.Outlook.OutlookSync.ServiceContracts;

namespace WellaBex.Integration.ApiSyncClient
{
    public class ApiSyncLogic : ContactManagerSyncLogicBase
    {
        /// <summary>
        /// Public entry point. The constructor is private, so every instance built here gets its
        /// own new ApiSyncWorkerContacts.
        /// </summary>
        public static ApiSyncLogic Create(TraceListener listener,
                                          IOutlookSyncContext outlookSyncContext,
                                          IOutlookRemoteManagerSyncParameters syncParameters,
                                          ApiSyncFactory apiSyncFactory)
        {
            return new ApiSyncLogic(listener, syncParameters, outlookSyncContext,
                                    new ApiSyncWorkerContacts(),
                                    apiSyncFactory);
        }

        public OutlookSyncContextInfo SyncContextInfo { get; set; }

        public void TestConnection()
        {
            // No result is checked; any failure while loading reaches the caller as an exception.
            SyncAppointments.Worker.LoadAllClarityObjects();
        }

        /// <summary>
        /// Arguments are positional and grouped by action (import, export, delete, update) across
        /// contacts, tasks and appointments, not by kind, so callers must keep this exact order.
        /// Swapping two bools compiles silently.
        /// </summary>
        public void SetSyncExParameters(IOutlookSyncWorker cl, bool importNewContacts, bool importNewTasks,
            bool importNewCalendarItems, bool exportNewContacts, bool exportNewTasks, bool exportNewCalendarItems,
            bool deleteContactsInClarity, bool deleteTasksInClarity, bool deleteApptsInClarity,
            bool deleteContactsInOutlook, bool deleteTasksInOutlook, bool deleteApptsInOutlook,
            bool updateContactsInClarity, bool updateTasksInClarity, bool updateApptsInClarity,
            bool updateContactsInOutlook,
            bool updateTasksInOutlook, bool updateApptsInOutlook, bool mergeByUniqueContactName,
            bool mergeByUniqueContactEmail, bool overwriteContactFileAs, bool mirrorMeetingsFromOutlook,
            DateTime? syncAnchor)
        {
            SyncContacts.SyncParameters.ImportNewIntoClarity = importNewContacts;
            SyncContacts.SyncParameters.ExportNewFromClarity = exportNewContacts;
            SyncContacts.SyncParameters.DeleteInClarity = deleteContactsInClarity;
            SyncContacts.SyncParameters.DeleteInOutlook = deleteContactsInOutlook;
            SyncContacts.SyncParameters.UpdateInClarity = updateContactsInClarity;
            SyncContacts.SyncParameters.UpdateInOutlook = updateContactsInOutlook;

            SyncTasks.SyncParameters.ImportNewIntoClarity = importNewTasks;
            SyncTasks.SyncParameters.ExportNewFromClarity = exportNewTasks;
            SyncTasks.SyncParameters.DeleteInClarity = deleteTasksInClarity;
            SyncTasks.SyncParameters.DeleteInOutlook = deleteTasksInOutlook;
            SyncTasks.SyncParameters.UpdateInClarity = updateTasksInClarity;
            SyncTasks.SyncParameters.UpdateInOutlook = updateTasksInOutlook;

            SyncAppointments.SyncParameters.ImportNewIntoClarity = importNewCalendarItems;
            SyncAppointments.SyncParameters.ExportNewFromClarity = exportNewCalendarItems;
            SyncAppointments.SyncParameters.DeleteInClarity = deleteApptsInClarity;
            SyncAppointments.SyncParameters.DeleteInOutlook = deleteApptsInOutlook;
            SyncAppointments.SyncParameters.UpdateInClarity = updateApptsInClarity;
            SyncAppointments.SyncParameters.UpdateInOutlook = updateApptsInOutlook;
            // Meeting mirroring is an appointment-only option.
            SyncAppointments.MirrorMeetingsFromOutlook = mirrorMeetingsFromOutlook;

            // These merge options affect only contact matching. The name flag maps onto
            // MergeByUniqueFullName.
            SyncContacts.MergeByUniqueContactEmail = mergeByUniqueContactEmail;
            SyncContacts.MergeByUniqueFullName = mergeByUniqueContactName;
            SyncContacts.OverwriteContactFileAs = overwriteContactFileAs;

            // Anchor and Outlook worker are stored on the base class and are used by later sync
            // runs.
            SyncAnchor = syncAnchor;
            OutlookSyncWorker = cl;
        }

        /// <summary>
        /// The contacts worker is passed in as the IApiTimeAdjuster that the wrapper uses to
        /// convert edit dates.
        /// </summary>
        private static IContactManagerContactDataWrapper WrapContact(ApiContact contact,
                                                                     IApiTimeAdjuster apiAdjuster,
                                                                     ApiSyncFactory apiSyncFactory)
        {
            return new ContactManagerContactDataWrapper(contact, apiAdjuster, apiSyncFactory);
        }

        /// <summary>
        /// Appointment wrappers receive the contacts worker, not the calendar worker.
        /// </summary>
        private static IContactManagerAppointmentDataWrapper WrapAppointment(ApiTask task,
                                                                             ApiSyncWorkerContacts contactApi,
                                                                             ApiSyncFactory apiSyncFactory)
        {
            return new ContactManagerAppointmentDataWrapper(task, contactApi, apiSyncFactory);
        }

        /// <summary>
        /// The base receives contacts, tasks and appointments in that order, then the session
        /// services and the database services. Appointments are keyed as ObjectTypeID.TaskID, the
        /// same as tasks, because both wrap ApiTask. The session managers are resolved from the
        /// global service map here, so they must be registered before Create runs.
        /// </summary>
        private ApiSyncLogic(TraceListener listener, IOutlookRemoteManagerSyncParameters parameters,
                             IOutlookSyncContext outlookSyncContext, ApiSyncWorkerContacts apiSyncWorkerContacts, ApiSyncFactory apiSyncFactory)
            : base(listener, parameters,
                   new ContactManagerSyncContacts<ApiContact>(outlookSyncContext, apiSyncWorkerContacts,
                                                              new ApiContactsDeduplicationResolver(),
                                                              c => WrapContact(c, apiSyncWorkerContacts, apiSyncFactory),
                                                              ObjectTypeID.ContactID),
                   new ContactManagerSyncTasksProvider(parameters, apiSyncFactory).CreateContactManagerSyncTasks(),
                   new ContactManagerSyncAppointments<ApiTask>(new ApiSyncWorkerCalendar(parameters),
                                                               a => WrapAppointment(a, apiSyncWorkerContacts, apiSyncFactory),
                                                               ObjectTypeID.TaskID),
                   GCF.ServiceMap.GetService<ISessionOwnershipManager>(),
                   GCF.ServiceMap.GetService<ISessionSecurityManager>(),
                   new ApiContactManagerDatabaseServices())
        {
        }

        /// <summary>
        /// Creates one ApiSyncWorkerTasks, so the task sync and every task wrapper it produces
        /// share the same worker instance.
        /// </summary>
        class ContactManagerSyncTasksProvider
        {
            private readonly IOutlookRemoteManagerSyncParameters parameters;
            private readonly ApiSyncWorkerTasks workerTasks;
            private readonly ApiSyncFactory apiSyncFactory;

            public ContactManagerSyncTasksProvider(IOutlookRemoteManagerSyncParameters parameters, ApiSyncFactory apiSyncFactory)
            {
                this.parameters = parameters;
                this.workerTasks = new ApiSyncWorkerTasks(parameters);
                this.apiSyncFactory = apiSyncFactory;
            }

            IContactManagerTaskDataWrapper WrapTask(ApiTask task)
            {
                return new ContactManagerTaskDataWrapper(task, workerTasks, apiSyncFactory);
            }
            public ContactManagerSyncTasks<ApiTask> CreateContactManagerSyncTasks()
            {
                // WrapTask is passed as a method group bound to this provider. The delegate
                // therefore keeps the provider and its worker alive for as long as the task sync
                // holds it.
                return new ContactManagerSyncTasks<ApiTask>
                    (workerTasks, WrapTask, ObjectTypeID.TaskID);
            }
        }
    }
}
