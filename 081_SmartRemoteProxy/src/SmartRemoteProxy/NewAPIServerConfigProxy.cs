/*
 * Defines the event argument types for messages sent to the user and the user's reply. The reply
 * arguments carry the program message, the allowed response choices and the selected response,
 * which the handler is expected to set.
 */
using System;

using WLIRemote;

namespace SmartRemoteProxy
{
    public class UserResponseEventArgs : EventArgs
    {
        public ProgramMessageEventArgs ProgramMessage;
        public ServerConfigProxy.UserResponseType[] PossibleUserResponses;
        public ServerConfigProxy.UserResponseType UserResponse;
    }

    public class ProgramMessageEventArgs : EventArgs
    {
        public int ErrorCode;
        public string ErrorMsg;

        public ServerConfigProxy.UserNotificationType UserNotification;

        public ProgramMessageEventArgs(int errCode, string errMsg, ServerConfigProxy.UserNotificationType userNot)
        {
            this.ErrorCode = errCode;
            this.ErrorMsg = errMsg;
            this.UserNotification = userNot;
        }
    }
}
