using System.Reflection;
using Newtonsoft.Json;
using Newtonsoft.Json.Serialization;

namespace Alvedor.Communication
{
    /// <summary>
    /// Eine Nachricht zwischen Client und Server: ein Schlüssel für die Art der Nachricht und ein Text als Inhalt.
    /// Objekte werden als JSON mit ihren Typnamen in den Text gelegt, damit Eigenschaften mit Schnittstellentyp
    /// und Listen ohne Setter beim Lesen wieder mit den gesendeten Klassen gefüllt werden.
    /// </summary>
    public class CommunicationMessage
    {
        #region variables

        private static readonly JsonSerializerSettings _bodySettings = new JsonSerializerSettings()
        {
            TypeNameHandling = TypeNameHandling.Auto,
            ContractResolver = new NonPublicSetterContractResolver()
        };

        #endregion

        #region constructors

        public CommunicationMessage()
        {
        }

        public CommunicationMessage(string messageTypeKey)
        {
            this.MessageTypeKey = messageTypeKey;
        }

        public CommunicationMessage(string messageTypeKey, string body)
        {
            this.MessageTypeKey = messageTypeKey;
            this.Body = body;
        }

        public CommunicationMessage(string messageTypeKey, object body)
        {
            this.MessageTypeKey = messageTypeKey;
            this.Body = body == null ? null : JsonConvert.SerializeObject(body, _bodySettings);
        }

        #endregion

        #region properties

        public string MessageTypeKey { get; set; }

        public string Body { get; set; }

        #endregion

        #region methods

        public T GetBodyAsObject<T>()
        {
            return this.Body == null ? default(T) : JsonConvert.DeserializeObject<T>(this.Body, _bodySettings);
        }

        #endregion

        #region inner classes

        /// <summary>
        /// Schreibt auch Eigenschaften, deren Setter nicht öffentlich ist.
        /// </summary>
        private class NonPublicSetterContractResolver : DefaultContractResolver
        {
            protected override JsonProperty CreateProperty(MemberInfo member, MemberSerialization memberSerialization)
            {
                var property = base.CreateProperty(member, memberSerialization);
                var propertyInfo = member as PropertyInfo;

                if (!property.Writable && propertyInfo != null && propertyInfo.GetSetMethod(true) != null)
                    property.Writable = true;

                return property;
            }
        }

        #endregion
    }
}
