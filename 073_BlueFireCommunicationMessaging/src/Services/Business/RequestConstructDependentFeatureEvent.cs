/*
 * Requests a feature built from two existing features, keyed Feature1 and Feature2, in the given
 * ConstructionMode.
 */
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;
using System;

namespace BlueFire.Communication.Messaging.Services.Business
{
    [Serializable]
    public class RequestConstructDependentFeatureEvent : BusinessEvent
    {
        /// <summary>
        /// Both keys live in their own properties, so the inherited ActOnItemId is null and
        /// RequestId is null.
        /// </summary>
        [JsonConstructor]
        public RequestConstructDependentFeatureEvent(BfKey feature1, BfKey feature2, ConstructionMode constructionMode) : base(null)
        {
            Feature1 = feature1;
            Feature2 = feature2;
            ConstructionMode = constructionMode;
        }

        public BfKey Feature1 { get; set; }
        public BfKey Feature2 { get; set; }
        public ConstructionMode ConstructionMode { get; set; }
    }
}
