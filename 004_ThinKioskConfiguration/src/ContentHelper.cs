/*
 * Packs a value into a string of the form signature:payload:hash and unpacks it only after
 * checking both the signature and the hash. CreateContent serializes the value to JSON and wraps
 * it with its Type in a ContentData envelope. It then serializes that envelope and Base64-encodes
 * its UTF-16 bytes as the payload, and takes a SHA-256 hash over the signature and payload. Every
 * TryGet method goes through TryGetContent, which splits the string, requires the expected
 * signature, recomputes the hash and only then decodes the envelope.
 */
using System;
using System.Linq;
using System.Security.Cryptography;
using System.Text;
using Newtonsoft.Json;

namespace ThinKiosk.Configuration
{
    static class ContentHelper
    {
        /// <summary>
        /// Envelope stored inside the payload: Data is the value already serialized to its own JSON
        /// string, so the payload is JSON nested in JSON, and Type says what to deserialize Data
        /// as.
        /// </summary>
        private class ContentData
        {
            public Type Type { get; set; }
            public string Data { get; set; }
        }

        #region Public Methods

        public static bool TryGetType(string signature, string content, out Type type)
        {
            type = null;

            //Get the data from the settings
            ContentData data;
            if (TryGetContent(signature, content, out data))
            {
                type = data.Type;
            }

            // True only when the content passed the signature and hash checks and the envelope
            // named a type; the inner data is never deserialized here.
            return (type != null);
        }

        public static bool TryGetData(string signature, string content, out object data)
        {
            data = null;

            //Get the data from the settings
            ContentData cdata;
            if (TryGetContent(signature, content, out cdata))
            {
                // Uses the type stored in the content, not one chosen by the caller; a payload of
                // JSON null leaves data null, so the method returns false even though the content
                // was verified.
                data = JsonConvert.DeserializeObject(cdata.Data, cdata.Type);
            }

            return (data != null);
        }

        public static bool TryGetData<TUnknownType>(string signature, string content, out TUnknownType data)
        {
            data = default(TUnknownType);

            //Get the data from the settings
            ContentData cdata;
            if (TryGetContent(signature, content, out cdata))
            {
                // Exact type comparison: content created for a derived type, or through
                // CreateContent(object) with a different runtime type, is rejected rather than
                // cast.
                if (cdata.Type == typeof(TUnknownType))
                {
                    data = (TUnknownType)JsonConvert.DeserializeObject(cdata.Data, cdata.Type);
                    // True after a type match even if the payload deserialized to null or the
                    // default value.
                    return true;
                }
            }

            return false;
        }

        public static string CreateContent<TUnknownType>(string signature, TUnknownType data)
        {
            return CreateContent(signature, data, typeof(TUnknownType));
        }

        public static string CreateContent(string signature, object data)
        {
            // Records the runtime type, so null data throws here; the generic overload records the
            // static type instead.
            return CreateContent(signature, data, data.GetType());
        }

        public static string CreateContent(string signature, object data, Type type)
        {
            //Create the data object
            string personaInstanceData = JsonConvert.SerializeObject(new ContentData
            {
                Type = type,
                Data = JsonConvert.SerializeObject(data)
            });

            //Generate a base 64 representation of the data
            string base64Data = Convert.ToBase64String(Encoding.Unicode.GetBytes(personaInstanceData));

            //Compute persona hash based on the data
            byte[] hashCalculationData = Encoding.Unicode.GetBytes(signature + ":" + base64Data);
            // The hash covers the exact UTF-16 text "signature:base64Data"; its 32 bytes become 64
            // uppercase hex characters, which are then UTF-16 encoded and Base64'd, so
            // TryGetContent must rebuild the same text to compare.
            StringBuilder sbPersonaHash = new StringBuilder();

            using (SHA256 myProvider = SHA256.Create())
            {
                byte[] hashedValue = myProvider.ComputeHash(hashCalculationData);
                foreach (byte @byte in hashedValue)
                {
                    sbPersonaHash.Append(@byte.ToString("X2"));
                }
            }

            //Convert the hash to a base 64 representation
            string sPersonaHashForStorage = Convert.ToBase64String(Encoding.Unicode.GetBytes(sbPersonaHash.ToString()));

            //Create the result
            return  signature + ":" + base64Data + ":" + sPersonaHashForStorage;

        }

        private static bool TryGetContent(string signature, string content, out ContentData data)
        {
            data = null;

            // Base64 never contains ':', so valid content splits into exactly signature, payload
            // and hash; a signature that is empty or contains ':' changes the part count and the
            // content is rejected.
            string[] Items = content.Split(new[] { ':' }, StringSplitOptions.RemoveEmptyEntries);

            if (Items != null)
            {
                //Make sure we have exactly 3 items
                if (Items.Length == 3)
                {
                    //Make sure the signature is correct
                    if (signature.Equals(Items[0]))
                    {
                        //Get the signature + data for the calculation
                        byte[] hashCalculationData = Encoding.Unicode.GetBytes(Items[0] + ":" + Items[1]);

                        //Calculate the hash
                        string calculatedHash = "";
                        StringBuilder sbCalcPersonaHash = new StringBuilder();

                        using (SHA256 myProvider = SHA256.Create())
                        {
                            byte[] hashedValue = myProvider.ComputeHash(hashCalculationData);
                            foreach (byte @byte in hashedValue)
                            {
                                sbCalcPersonaHash.Append(@byte.ToString("X2"));
                            }
                            calculatedHash = sbCalcPersonaHash.ToString();
                        }

                        //Check if the hash matches the stored one
                        //Base64 decode persona hash
                        string storedHash = Encoding.Unicode.GetString(Convert.FromBase64String(Items[2]));

                        //If the hashes are the same
                        if (storedHash.Equals(calculatedHash))
                        {
                            //Decode from the second stored value
                            byte[] decodedBytes = Convert.FromBase64String(Items[1]);
                            string decodedPersona = Encoding.Unicode.GetString(decodedBytes);

                            //Deserialize the json object from stored data
                            data = JsonConvert.DeserializeObject<ContentData>(decodedPersona);
                            return true;
                        }
                    }
                }
            }

            // A wrong part count, signature or hash all end here with data left null.
            return false;
        }
        #endregion
    }
}
