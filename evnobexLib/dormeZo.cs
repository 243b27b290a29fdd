/*
 * Wraps HTTP access and the related Windows settings behind methods that report their outcome in
 * an evnobexReturns object, with a numeric Code and error messages, and with the response body in
 * Value. HttpRequest sends one request built entirely from the instance's properties. HttpGet and
 * HttpPost take the URL for each call but share the user agent, the response encoding and the
 * cookie container, so cookies persist across calls only after CreateCookieContainer has run.
 * ReadPage uses none of this instance state. SetProxy, ResetProxy and SetUserAgent change settings
 * outside the object: the current user's Internet Settings registry values and the urlmon session.
 */
using System;
using System.Text;
using System.Net;
using System.IO;
using Microsoft.Win32;
using System.Runtime.InteropServices;

namespace evnobex
{
    public class dormeZo
    {
        private const int URLMON_OPTION_USERAGENT = 268435457;
        
        private string m_sUserAgent = "Mozilla/5.0 (Linux; U; Android 4.0.1; ja-jp; Galaxy Nexus Build/ITL41D) AppleWebKit/534.30 (KHTML, like Gecko) Version/4.0 Mobile Safari/534.30";
        private string  m_sRequestURL;
        private Encoding m_encRequestEnc;
        private string m_sRequestMethod;
        private string m_sRequestContentType;
        private string m_sRequestUserAgent;
        private CookieContainer m_ccRequestCkyContainer = null;
        private byte[] m_byteRequestData;

        
        #region << DLLImport >>
        [DllImport("urlmon.dll", CharSet = CharSet.Ansi)]
        private static extern int UrlMkSetSessionOption(
            int intOption,
            string str,
            int intLength,
            int intReserved);
        #endregion

        /// <summary>
        /// Only the URL and the encoding get defaults here, so HttpRequest needs Method and
        /// RequestData set before it runs, because it reads RequestData.Length directly.
        /// </summary>
        public dormeZo()
        {
            m_sRequestURL = "";
            m_encRequestEnc = Encoding.UTF8;
        }

        public string RequestURL
        {
            set { m_sRequestURL = value; }
            get { return m_sRequestURL; }
        }
        public string RequestContentType
        {
            set { m_sRequestContentType = value; }
            get { return m_sRequestContentType; }
        }
        /// <summary>
        /// This decodes response bodies in HttpRequest, HttpGet and HttpPost; ReadPage takes its
        /// own encoding argument instead.
        /// </summary>
        public Encoding RequestEncoding
        {
            set { m_encRequestEnc = value; }
            get { return m_encRequestEnc; }
        }
        public string RequestMethod
        {
            set { m_sRequestMethod = value; }
            get { return m_sRequestMethod; }
        }
        /// <summary>
        /// Sent as the User-Agent header by HttpRequest, HttpGet and HttpPost; ReadPage and
        /// SetUserAgent do not use it.
        /// </summary>
        public string RequestUserAgent
        {
            set { m_sRequestUserAgent = value; }
            get { return m_sRequestUserAgent; }
        }
        public byte[] RequestData
        {
            set { m_byteRequestData = value; }
            get { return m_byteRequestData; }
        }


        /// <summary>
        /// URL接続して、サイトのHTML取得を試行
        /// </summary>
        /// <param name="sUrl">アクセスしたいURL</param>
        /// <param name="Encode">エンコード方式</param>
        /// <returns>エラーコード、URL取得後</returns>
        public evnobexReturns ReadPage(string sUrl, Encoding Encode)
        {
            // ReadPage builds a fresh WebClient, so no cookie container, user agent or other
            // instance field affects this request.
            evnobexReturns evnobexRet = new evnobexReturns();
            Stream r = null;

            Encoding enc = Encode;

            StreamReader sr = null;

            try
            {
                WebClient w = new WebClient();
                r = w.OpenRead(sUrl);

                sr = new StreamReader(r, enc);
                evnobexRet.Value = sr.ReadToEnd();
            }
            catch (Exception ex)
            {
                // On any failure, whether connecting, reading or decoding, Code becomes 1 and
                // Value is left unassigned by this method.
                evnobexRet.Code = 1;
                evnobexRet.AddErrorMessage(ex.Message);
            }
            finally
            {
                // Both objects are closed separately so the network stream is still released when
                // the StreamReader constructor threw and sr stayed null.
                if (sr != null) sr.Close();
                if (r != null) r.Close();
            }
            
            return evnobexRet;
        }

        /// <summary>
        /// UserAgentを変更
        /// </summary>
        /// <param name="sUserAgent">UserAgent文字列</param>
        public evnobexReturns SetUserAgent(string sUserAgent)
        {
            evnobexReturns evnobexRet = new evnobexReturns();

            try
            {
                // This changes the user agent for the whole urlmon session in this process, not
                // just for this object's requests. The length passed is taken from the argument.
                UrlMkSetSessionOption(URLMON_OPTION_USERAGENT, sUserAgent, sUserAgent.Length, 0);
            }
            catch (Exception ex)
            {
                // Failures give Code 100; for example, a null sUserAgent throws on its Length
                // before the native call is made.
                evnobexRet.Code = 100;
                evnobexRet.AddErrorMessage(ex.Message);
            }

            return evnobexRet;
        }

        /// <summary>
        /// IEのプロクシーを設定
        /// レジストリ：HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Internet Settings
        /// キー：ProxyEnable
        ///       ProxyServer
        ///       ProxyOverride
        /// </summary>
        public evnobexReturns SetProxy(string sProxyIP)
        {
            evnobexReturns evnobexRet = new evnobexReturns();

            string keyPath = @"Software\Microsoft\Windows\CurrentVersion\Internet Settings";


            try
            {
                // CreateSubKey opens the key for writing, or creates it if absent, under
                // HKEY_CURRENT_USER, so no elevation is needed.
                RegistryKey rKey = Registry.CurrentUser.CreateSubKey(keyPath);

                // Enabling the proxy here changes the user's Internet Settings beyond this
                // process, and the change persists until ResetProxy or another writer changes it.
                rKey.SetValue("ProxyEnable", 1, RegistryValueKind.DWord);
                rKey.SetValue("ProxyServer", sProxyIP, RegistryValueKind.String);
                // "<local>" makes WinINet bypass the proxy for host names without a dot.
                rKey.SetValue("ProxyOverride", "<local>", RegistryValueKind.String);

                rKey.Close();
            }
            catch (Exception ex)
            {
                evnobexRet.Code = 1;
                evnobexRet.AddErrorMessage(ex.Message);
            }

            return evnobexRet;
        }

        /// <summary>
        /// プロクシー設定を無効化
        /// レジストリ：HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Internet Settings
        /// キー：ProxyEnable
        /// </summary>
        public evnobexReturns ResetProxy()
        {
            evnobexReturns evnobexRet = new evnobexReturns();

            string keyPath = @"Software\Microsoft\Windows\CurrentVersion\Internet Settings";


            try
            {
                RegistryKey rKey = Registry.CurrentUser.CreateSubKey(keyPath);

                // Only ProxyEnable is cleared, so the ProxyServer and ProxyOverride values written
                // by SetProxy stay in the registry.
                rKey.SetValue("ProxyEnable", 0, RegistryValueKind.DWord);

                rKey.Close();
            }
            catch (Exception ex)
            {
                evnobexRet.Code = 1;
                evnobexRet.AddErrorMessage(ex.Message);
            }

            return evnobexRet;
        }

        /// <summary>
        /// POSTリクエスト
        /// </summary>
        public evnobexReturns HttpRequest()
        {
            // Request setup and the body write run outside any try block, so failures there
            // propagate to the caller as exceptions instead of setting Code.
            evnobexReturns evnobexRet = new evnobexReturns();

            HttpWebRequest req = (HttpWebRequest)WebRequest.Create(m_sRequestURL);
            req.Method = m_sRequestMethod;
            req.ContentType = m_sRequestContentType;
            // ContentLength must equal the byte count written below; both come from
            // m_byteRequestData.Length.
            req.ContentLength = m_byteRequestData.Length;
            req.UserAgent = m_sRequestUserAgent;

            // POST時のデータ書き込み
            Stream stReqStrm = req.GetRequestStream();
            stReqStrm.Write(m_byteRequestData, 0x0, m_byteRequestData.Length);
            // Closing the request stream finishes the body before GetResponse sends the request
            // and waits for the reply.
            stReqStrm.Close();


            // 結果の取得
            Stream resStrm;
            StreamReader sr;
            string sResult = "";

            try
            {
                // If getting the response or building the reader fails, Code becomes 1 and the
                // method returns at once with Value unassigned.
                resStrm = req.GetResponse().GetResponseStream();
                sr = new StreamReader(resStrm, m_encRequestEnc);
                sResult = "";
            }
            catch (Exception ex)
            {
                evnobexRet.Code = 1;
                evnobexRet.AddErrorMessage(ex.Message);
                return evnobexRet;
            }

            try
            {
                // This block has only a finally, so a read error still closes both streams but
                // then propagates to the caller.
                sResult = sr.ReadToEnd();
                evnobexRet.Value = sResult;
            }
            finally
            {
                resStrm.Close();
                sr.Close();
            }

            return evnobexRet;
        }

        /// <summary>
        /// クッキーコンテナ作成
        /// </summary>
        public void CreateCookieContainer()
        {
            // Each call replaces the container, dropping any cookies gathered earlier; HttpGet and
            // HttpPost share it, while HttpRequest and ReadPage never attach it.
            m_ccRequestCkyContainer = new CookieContainer();
        }

        /// <summary>
        /// GETリクエスト
        /// </summary>
        public evnobexReturns HttpGet(string sURL)
        {
            // Value starts empty, so on failure the caller gets Code 100 and an empty string
            // rather than an unset value.
            evnobexReturns evnobexRet = new evnobexReturns();
            evnobexRet.Value = "";

            HttpWebRequest req = (HttpWebRequest)WebRequest.Create(sURL);
            req.UserAgent = m_sRequestUserAgent;
            // With a container attached, cookies set by the response are stored and sent on later
            // HttpGet or HttpPost calls; while it is null, cookies are not kept.
            req.CookieContainer = this.m_ccRequestCkyContainer;
            
            string  html = "";
            try
            {
                // GetResponse throws WebException for error statuses such as 404, which the catch
                // records as Code 100 with an empty Value.
                Stream datastream = ((HttpWebResponse)req.GetResponse()).GetResponseStream();
                StreamReader reader = new StreamReader(datastream, m_encRequestEnc);
                
                html = reader.ReadToEnd();
                
                reader.Close();
                datastream.Close();
            }
            catch (Exception ex)
            {
                evnobexRet.Code = 100;
                evnobexRet.AddErrorMessage(ex.Message);
            }
            evnobexRet.Value = html;
            return evnobexRet;
        }

        /// <summary>
        /// GETリクエスト
        /// </summary>
        public evnobexReturns HttpGet(string sURL, string sReferer)
        {
            evnobexReturns evnobexRet = new evnobexReturns();
            evnobexRet.Value = "";

            // Same flow as the one-argument HttpGet, plus a Referer header.
            HttpWebRequest req = (HttpWebRequest)WebRequest.Create(sURL);
            req.UserAgent = m_sRequestUserAgent;
            req.Referer = sReferer;
            req.CookieContainer = this.m_ccRequestCkyContainer;

            string html = "";
            try
            {
                Stream datastream = ((HttpWebResponse)req.GetResponse()).GetResponseStream();
                StreamReader reader = new StreamReader(datastream, m_encRequestEnc);

                html = reader.ReadToEnd();

                reader.Close();
                datastream.Close();
            }
            catch (Exception ex)
            {
                evnobexRet.Code = 100;
                evnobexRet.AddErrorMessage(ex.Message);
            }
            evnobexRet.Value = html;
            return evnobexRet;
        }

        /// <summary>
        /// POSTリクエスト
        /// </summary>
        /// <param name="sURL">URL</param>
        /// <param name="sPostData">ContentType"a=1&amp;b=aiu"</param>
        public evnobexReturns HttpPost(string sURL, string sPostData)
        {
            evnobexReturns evnobexRet = new evnobexReturns();
            evnobexRet.Value = "";

            // ASCII encoding turns each non-ASCII character into '?', so sPostData must already be
            // URL-encoded; "a=1&b=aiu" gives 9 bytes and ContentLength 9.
            byte[] sendData = System.Text.Encoding.ASCII.GetBytes(sPostData);

            HttpWebRequest req = (HttpWebRequest)WebRequest.Create(sURL);
            req.UserAgent = m_sRequestUserAgent;
            req.CookieContainer = this.m_ccRequestCkyContainer;
            req.Method = "POST";
            req.ContentType = "application/x-www-form-urlencoded";
            req.ContentLength = sendData.Length;

            try
            {
                // A failure while writing the body is recorded but does not stop the method; if
                // the response step below then fails too, a second message is added.
                Stream stream = req.GetRequestStream();
                stream.Write(sendData, 0, sendData.Length);
                stream.Close();
            }
            catch (Exception ex) {
                evnobexRet.Code = 100;
                evnobexRet.AddErrorMessage(ex.Message);
            }

            string html = "";
            try
            {
                // The response is read in full with the instance encoding, and the reader and
                // stream are closed only when the read succeeds.
                Stream datastream = ((HttpWebResponse)req.GetResponse()).GetResponseStream();
                StreamReader reader = new StreamReader(datastream, m_encRequestEnc);

                html = reader.ReadToEnd();

                reader.Close();
                datastream.Close();
            }
            catch (Exception ex)
            {
                evnobexRet.Code = 100;
                evnobexRet.AddErrorMessage(ex.Message);
            }
            evnobexRet.Value = html;
            return evnobexRet;
        }
        
        /// <summary>
        /// POSTリクエスト
        /// </summary>
        /// <param name="sURL">URL</param>
        /// <param name="sPostData">ContentType"a=1&amp;b=aiu"</param>
        /// <param name="sReferer">リファラ</param>
        public evnobexReturns HttpPost(string sURL, string sPostData, string sReferer)
        {
            // Same flow as the two-argument HttpPost, plus a Referer header taken from sReferer.
            evnobexReturns evnobexRet = new evnobexReturns();
            evnobexRet.Value = "";

            // The same ASCII rule applies here: non-ASCII characters in sPostData become '?'
            // before they are sent.
            byte[] sendData = System.Text.Encoding.ASCII.GetBytes(sPostData);

            HttpWebRequest req = (HttpWebRequest)WebRequest.Create(sURL);
            req.UserAgent = m_sRequestUserAgent;
            req.Referer = sReferer;
            req.CookieContainer = this.m_ccRequestCkyContainer;
            req.Method = "POST";
            req.ContentType = "application/x-www-form-urlencoded";
            req.ContentLength = sendData.Length;

            try
            {
                Stream stream = req.GetRequestStream();
                stream.Write(sendData, 0, sendData.Length);
                stream.Close();
            }
            catch (Exception ex)
            {
                // As in the other overload, a write failure only records Code 100 and a message,
                // and the method still tries to get a response.
                evnobexRet.Code = 100;
                evnobexRet.AddErrorMessage(ex.Message);
            }

            string html = "";
            try
            {
                Stream datastream = ((HttpWebResponse)req.GetResponse()).GetResponseStream();
                StreamReader reader = new StreamReader(datastream, m_encRequestEnc);

                html = reader.ReadToEnd();

                reader.Close();
                datastream.Close();
            }
            catch (Exception ex)
            {
                evnobexRet.Code = 100;
                evnobexRet.AddErrorMessage(ex.Message);
            }
            // Value is always assigned here: the page text on success, or an empty string when
            // either step failed.
            evnobexRet.Value = html;
            return evnobexRet;
        }
    }
}
