/*
 * Wraps the service client for callers. Send posts a string asynchronously, raises Processed only
 * when the service replies true, and records a cancelled or failed call in Error. GetXml pulls an
 * XML element with a blocking call.
 */
using global::System;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.Xml.Linq;
using global::System.Diagnostics;

namespace CytaVik.PCDMISClientLibrary
{
    public delegate void ProcessedEventHandler(object sender, EventArgs e);
    public interface ISendData
    {
        void Send(string strData);
        XElement GetXml();
    }
    public class SendData
    {
        /// <summary>
        /// Endpoint configuration name that the parameterless constructor looks up.
        /// </summary>
        static string binding = "QServiceBinaryPipe";

        private PCDMISQService.QServiceClient qServiceClient;
        private bool error = false;
        public event ProcessedEventHandler Processed;

        public PCDMISQService.QServiceClient Client
        {
            get { return qServiceClient; }
        }
        public bool Error
        {
            get { return error; }
        }
        public SendData()
        {
            qServiceClient = new PCDMISQService.QServiceClient(binding);
        }
        public SendData(PCDMISQService.QServiceClient qcIn)
        {
            qServiceClient = qcIn;
        }
        public virtual void Send(string strData)
        {
            // Removing the handler before adding it keeps exactly one subscription however often
            // Send runs, so one reply never raises Processed twice.
            qServiceClient.RecieveStringCompleted -= new EventHandler<PCDMISQService.RecieveStringCompletedEventArgs>(qc_RecieveStringCompleted);
            qServiceClient.RecieveStringCompleted += new EventHandler<PCDMISQService.RecieveStringCompletedEventArgs>(qc_RecieveStringCompleted);
            qServiceClient.RecieveStringAsync(strData);
        }
        public void qc_RecieveStringCompleted(object sender, PCDMISQService.RecieveStringCompletedEventArgs e)
        {
            if (e.Cancelled)
            {
                // Error is only set to true; no member clears it.
                error = true;
                return;
            }
            if (e.Error != null)
            {
                error = true;
                return;
            }
            // A false reply sets neither Error nor Processed.
            if (e.Result == true)
            {
                OnProcessed(EventArgs.Empty);
            }
        }
        public void OnProcessed(EventArgs e)
        {
            if (null != Processed) Processed(this, e);
        }

        public XElement GetXml()
        {
            // Blocks until the reply arrives; exceptions reach the caller and leave Error
            // unchanged.
            return qServiceClient.PullElementData();
        }
    }
}
