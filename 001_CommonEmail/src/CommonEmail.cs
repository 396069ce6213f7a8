/*
 * Reads the settings for a no-reply and an orders mail account over HTTP. Each static property
 * fetches its value by key from BaseUrl through GetValue on every read, with no caching, and gets
 * an empty string when a fetch fails.
 */
using System;
using System.Net.Http;

namespace CommonEmail
{
    public class CommonEmail
    {
        public static string BaseUrl = "https://settings.example/commonemail/commonemail/";

        private static readonly HttpClient _client = new HttpClient();

        public static string NoReplyEmail => GetValue("noreplyemail");
        public static string NoReply => GetValue("noreply");
        public static string NoReplyServer => GetValue("noreplyserver");
        public static string NoReplyPort => GetValue("noreplyport");

        public static bool NoReplySSL
        {
            get
            {
                // An empty result from a failed fetch makes this false.
                var value = GetValue("noreplyssl");
                return value.ToLower() == "true";
            }
        }

        public static string OrdersEmail => GetValue("ordersemail");
        public static string Orders => GetValue("orders");
        public static string OrdersServer => GetValue("ordersserver");
        public static string OrdersPort => GetValue("ordersport");

        public static bool OrdersSSL
        {
            get
            {
                // An empty result from a failed fetch makes this false.
                var value = GetValue("ordersssl");
                return value.ToLower() == "true";
            }
        }

        private static string GetValue(string key)
        {
            try
            {
                // Blocks on the async call through Result. The key is appended to BaseUrl
                // verbatim.
                HttpResponseMessage response = _client.GetAsync(BaseUrl + key).Result;
                if (response.IsSuccessStatusCode)
                {
                    return response.Content.ReadAsStringAsync().Result;
                }
                // A non-success status and any exception both give an empty string, so callers
                // cannot tell a failed fetch from an empty value.
                return string.Empty;
            }
            catch
            {
                return string.Empty;
            }
        }
    }
}
