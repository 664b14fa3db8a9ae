/*
 * Creates the UI for turning an Outlook message into an activity, using the service map. When the
 * main window's synchronization context is known, the UI is built on that context's thread.
 * InitializeUiThread must run before CreateUI, because CreateUI reads the stored window
 * parameters. AlwaysAskUser is fixed at true.
 */
using WellaBex.Integration.Outlook.OutlookSync;
using System.Threading;

namespace WellaBex.Integration.ApiSyncClient.Factories
{
    [WellaBex.CommonData.DataFactory.DefaultService(typeof(IConvertOutlookMessageToActivityWorkerUIProvider), true)]
    public class ConvertOutlookMessageToActivityWorkerUIProvider : IUiObject, IConvertOutlookMessageToActivityWorkerUIProvider
    {
        /// <summary>
        /// Set by InitializeUiThread; both CreateUI and CreateUiInternal depend on it.
        /// </summary>
        UiProviderParameters _mainWindow;

        #region IConvertOutlookMessageToActivityWorkerUIProvider Members

        public bool AlwaysAskUser
        {
            get { return true; }
        }

        public IConvertOutlookMessageToActivityWorkerUI CreateUI()
        {
            IConvertOutlookMessageToActivityWorkerUI ui = null;

            // Create the UI on the main window thread when one is known.

            var sc = _mainWindow.SynchronizationContext;

            if (sc != null)
            {
                try
                {
                    // Send runs the delegate synchronously on the context's thread. Exceptions
                    // from the creation and from Send itself are swallowed, which leaves ui null.
                    sc.Send(delegate(object parameter)
                    {
                        try
                        {
                            ui = this.CreateUiInternal();
                        }
                        catch
                        {
                        }
                    }, null);
                }
                catch
                {
                }                
            }            

            // If marshalled creation produced nothing, creation is retried on the calling thread.
            // The result is still null if no UI service is registered.
            return ui ?? CreateUiInternal();
        }

        private IConvertOutlookMessageToActivityWorkerUI CreateUiInternal()
        {
            var uiC = GCF.ServiceMap.CreateService<IConvertOutlookMessageToActivityWorkerUI>();
            if (uiC != null)
            {
                uiC.InitializeUiThread(_mainWindow);
            }
            return uiC;         
        }

        #endregion

        #region IUiObject Members

        public void InitializeUiThread(UiProviderParameters uiParameters)
        {
            _mainWindow = uiParameters;
            // A context supplied by the caller is kept. Otherwise the current thread's context is
            // captured, and it may be null, in which case CreateUI always builds on the calling
            // thread.
            if (_mainWindow.SynchronizationContext == null)
            {
                _mainWindow.SynchronizationContext = SynchronizationContext.Current;
            }
        }


        #endregion
    }
}
