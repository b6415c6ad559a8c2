/*
 * Defines the Message shape the test endpoint returns, plus a helper that probes whether a URL
 * answers with a success status.
 */
using Newtonsoft.Json;
using System;
using System.Net.Http;
using System.Net.Http.Headers;

namespace SybeRen
{
    /// <summary>
    /// The defaults describe a failure, so a body lacking these fields reads as unsuccessful.
    /// </summary>
    public class Message
    {
        public bool Success { get; set; } = false;
        public string StatusMessage { get; set; } = "Failed";
    }
    public class RESTClient
    {
        /// <summary>
        /// Blocks for up to 60 seconds. Any 2xx status gives true; other statuses and any
        /// exception, such as a timeout or an unreachable host, give false.
        /// </summary>
        public static bool IsUrlLive(string url)
        {
            try
            {
                using (HttpClient httpClient = new HttpClient())
                {
                    httpClient.Timeout = TimeSpan.FromSeconds(60);
                    using (HttpResponseMessage result = httpClient.GetAsync(url).Result)
                    {
                        if (result.IsSuccessStatusCode)
                        {
                            return true;
                        }
                        else
                        {
                            return false;
                        }
                    }
                }
            }
            catch (Exception)
            {
                return false;
            }
        }
    }
}
