/*
 * Sends an object as a JSON body by HTTP PATCH and returns the reply as a JToken, and downloads
 * raw bytes from a URL. The PATCH call parses the reply as JSON when it can and otherwise returns
 * it as plain text. WebExceptions go through ProcesarExcepcionHttp, and any other failure is
 * wrapped in an Exception with a Spanish message. The download returns null rather than throwing.
 */
using System;
using System.IO;
using System.Net;
using System.Text;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace Comunes
{
    public partial class FuncionesHTTP
    {
        /// <summary>
        /// Realiza una petición PATCH, con el cuerpo en JSON como HttpPost.
        /// </summary>
        public static JToken HttpPatch(String url, object body)
        {
            try
            {
                var data = Encoding.UTF8.GetBytes(JsonConvert.SerializeObject(body));
                WebRequest webRequest = WebRequest.Create(url);
                webRequest.ContentType = "application/json";
                webRequest.Method = "PATCH";
                // ContentLength is a count of bytes, not characters, so it comes from the UTF-8
                // array: a body with "ñ" is one byte longer than its string length.
                webRequest.ContentLength = data.Length;
                // This sets a static ServicePointManager callback, so it affects every later HTTPS
                // request in the process. It is set before GetRequestStream opens the connection.
                System.Net.ServicePointManager.ServerCertificateValidationCallback = ValidarCertificado;
                using (Stream stream = webRequest.GetRequestStream())
                    stream.Write(data, 0, data.Length);
                string respuesta;
                using (StreamReader streamR = new StreamReader(webRequest.GetResponse().GetResponseStream()))
                    respuesta = streamR.ReadToEnd();
                try
                {
                    // JToken.Parse accepts any JSON value, not only objects: a reply of 42 becomes
                    // an integer token.
                    return JToken.Parse(respuesta);
                }
                catch (JsonReaderException)
                {
                    // The string converts implicitly to a string JToken, so a reply such as OK
                    // comes back as that text instead of an error.
                    return respuesta;
                }
            }
            catch (WebException ex)
            {
                throw ProcesarExcepcionHttp(ex);
            }
            catch (Exception ex)
            {
                throw new Exception("No se pudo completar la petición Http PATCH", ex);
            }
        }

        /// <summary>
        /// Descarga una imagen; devuelve sus bytes, o null si la dirección está vacía o falla.
        /// </summary>
        public static byte[] HttpDownloadImage(string url)
        {
            if (string.IsNullOrEmpty(url)) return null;
            try
            {
                using (WebClient wc = new WebClient())
                    return wc.DownloadData(url);
            }
            catch (Exception)
            {
                // Any failure gives null, as an empty URL does, so callers cannot tell the two
                // apart.
                return null;
            }
        }
    }
}
