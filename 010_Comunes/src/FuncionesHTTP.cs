using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Net;
using System.Net.Http;
using System.Text;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

/**
 * namespace: Comunes
 * class: FuncionesHTTP
 * 
 *  @version 1.0
 * 	FuncionesHTTP contiene una serie de metodos estaticos con los cuales se pueden realizar peticiones HTTP a servicios rest.
 * 	Adicionalmente se cuentan con métodos para re/conversion de Objetos DataTable, String, Datadaset, Json.
 * 	type : Clase
 */
namespace Comunes
{


    public partial class FuncionesHTTP
    {
        #region Conversión de Tipos

        /// <summary>
        /// DataTableToJSON convierte un objeto DataTable en un JSON (JArray)
        /// </summary>
        public static object DataTableToJson(System.Data.DataTable dt)
        {

            JArray jarray = new JArray();

            // CreateDefault picks up any global JsonConvert.DefaultSettings, so those settings
            // shape the output.
            JsonSerializer json = JsonSerializer.CreateDefault();

            try
            {

                // The default serializer writes each row as an object keyed by column name. A null
                // table throws and is wrapped below.
                jarray = JArray.FromObject(dt, json);

            }
            catch (Exception ex)
            {
                throw new Exception("No se pudo completar la conversion del DataTable en JSON", ex);
            }


            return jarray;
        }

        /// <summary>
        /// Convierte un DataTable en un Objeto JArray
        /// </summary>
        public static JArray DataTableToJsonArray(DataTable dt)
        {
            JArray jarray;

            JsonSerializer json = JsonSerializer.CreateDefault();

            try
            {

                jarray = JArray.FromObject(dt, json);

            }
            catch (Exception ex)
            {
                throw new Exception("No se pudo completar la conversion del DataTable en JArray", ex);
            }


            return jarray;
        }

        /// <summary>
        /// Convierte un objeto del tipo Json en un DataTable
        /// </summary>
        public static DataTable JsonToDataTable(object json)
        {

            DataTable toReturn = new DataTable();

            try
            {
                // The input is parsed from its ToString form, so either a JSON string or a JArray
                // works. A null input throws and is wrapped below.
                JArray parsedJson = JArray.Parse(json.ToString());

                // The null-conditional check also covers an empty array. For "[]" the result is a
                // table with no columns and no rows.
                if (parsedJson?.Count > 0)
                {
                    // Columns come only from the first element. A property that appears only in
                    // later elements is dropped. A later element that lacks a column gets a null
                    // JToken for that cell.
                    foreach (var prop in parsedJson[0].ToObject<JObject>().Properties())
                    {
                        if (!toReturn.Columns.Contains(prop.Name))
                        {
                            // Columns are added without a type, so every value is stored as a
                            // string column.
                            toReturn.Columns.Add(prop.Name);
                        }
                    }

                    foreach (var row in parsedJson)
                    {
                        var dRow = toReturn.NewRow();
                        foreach (DataColumn col in toReturn.Columns)
                        {
                            dRow[col] = row[col.ColumnName];
                        }
                        toReturn.Rows.Add(dRow);
                    }
                    //AcceptChanges para aceptar los últimos cambios en el DataTable
                    toReturn.AcceptChanges();
                }
            }
            catch (Exception ex)
            {
                throw new Exception("No se pudo completar la conversion de Object a DataTable", ex);
            }

            return toReturn;
        }

        /// <summary>
        /// Convierte un objeto json en un dataSet
        /// </summary>
        public static DataSet JsonToDataSet(object json)
        {
            DataSet toReturn = new DataSet();

            try
            {
                // A null input returns an empty DataSet instead of throwing.
                if (json != null)
                {

                    // Each top-level property must be an array, because JsonToDataTable parses it
                    // with JArray.Parse. A non-array value makes the whole conversion fail.
                    foreach (JToken value in  JObject.FromObject(JsonConvert.DeserializeObject<JObject>(FuncionesComunes.NNString(json))).Values())
                    {
                        DataTable tbl =  JsonToDataTable(value);
                        // The token path is the property name for plain names. For example,
                        // "clientes" gives a table named "clientes".
                        tbl.TableName = value.Path;
                        toReturn.Tables.Add(tbl);
                    }

                }
            }
            catch (Exception ex)
            {

                throw new Exception("No se pudo completar la conversion de Object a DataSet", ex);
            }


            return toReturn;
        }
        #endregion

        #region Peticiones HTTP
        /// <summary>
        /// Realiza una peticion Get.
        /// </summary>
        /// <returns>Json con los datos recibidos en la respuesta del servidor web</returns>
        public static object HttpGet(String url, Dictionary<String, object> @params = null)
        {
            //Variable de retorno
            object respuesta = null;
            //Cadena para agregar la url
            String urlParameters = "";

            try
            {
                //Validacion para parametros de la peticion
                if ((@params != null) && (@params.Count > 0))
                {
                    foreach (var key in @params.Keys)
                    {
                        //Agregando parametros a la variable
                        urlParameters += key + "=" + Uri.EscapeDataString(FuncionesComunes.NNString(@params[key])) + "&";
                    }
                    //Eliminar el ultimo ampersan
                    urlParameters = urlParameters.Substring(0, urlParameters.LastIndexOf("&"));
                    //Agregar parametros a la url.
                    url = "" + url + "?" + urlParameters;
                }

                //Request 
                WebRequest webRequest = WebRequest.Create(url);

                //Se define el tipo y metodo para la comunicacion
                webRequest.ContentType = "application/json";
                webRequest.Method = "GET";

                //Valida el certificado SSL del servidor
                System.Net.ServicePointManager.ServerCertificateValidationCallback = ValidarCertificado;

                //Obtener la respuesta del servidor 
                Stream stream = webRequest.GetResponse().GetResponseStream();

                // The reader uses its default encoding detection, which falls back to UTF-8 when
                // there is no byte order mark.
                StreamReader streamR = new StreamReader(stream);
                //Response
                respuesta = streamR.ReadToEnd();

                //Cerrar los streams abiertos
                streamR.Close();
                stream.Close();
            }
            catch (WebException ex)
            {
                // Network and HTTP status errors come out as the Spanish message from
                // ProcesarExcepcionHttp. Every other failure is wrapped with a generic message.
                throw ProcesarExcepcionHttp(ex);
            }
            catch (Exception ex)
            {
                throw new Exception("No se pudo completar la petición Http GET", ex);
            }

            return respuesta;
        }

        /// <summary>
        /// Realiza una petición POST
        /// </summary>
        /// <returns>Json con los datos recibidos en la respuesta del servidor web</returns>
        public static JToken HttpPost(String url, object body)
        {
            //Variable de retorno
            JToken respuesta = null;
            try
            {
                //Se serializa en notacion javascript el objeto body
                string json = JsonConvert.SerializeObject(body);

                //Codificacion de caracteres utilziando UTF8
                var data = Encoding.UTF8.GetBytes(json);

                //Request
                WebRequest webRequest = WebRequest.Create(url);

                //Se define el tipo, metodo y longitud de los datos para la comunicacion
                webRequest.ContentType = "application/json";
                webRequest.Method = "POST";
                // ContentLength counts the UTF-8 bytes, not the characters. For example, "ñ" is 2
                // bytes, so it must be set from data.Length.
                webRequest.ContentLength = data.Length;

                //Valida el certificado SSL del servidor
                System.Net.ServicePointManager.ServerCertificateValidationCallback = ValidarCertificado;

                //Stream para escribir los datos a enviar en el Request
                Stream stream = webRequest.GetRequestStream();
                stream.Write(data, 0, data.Length);
                // The request stream has to be closed before GetResponse, so the body is fully
                // sent first.
                stream.Close();

                //Stream para recibir la respuesta del servidor
                Stream responseStream = webRequest.GetResponse().GetResponseStream();

                StreamReader streamR = new StreamReader(responseStream);
                //Response
                var _Respuesta = streamR.ReadToEnd();

                //Cerrando streams
                streamR.Close();
                responseStream.Close();

                // A body that is not valid JSON is returned as a JToken string value instead of an
                // error. Callers cannot tell the two cases apart by type alone.
                try
                {
                    //Se convierte la respuesta en un elemento JToken
                    respuesta = JToken.Parse(_Respuesta);
                }
                catch (JsonReaderException)
                {
                    //SI no fue posible, simplemente regresar la respuesta en su formato original
                    respuesta = _Respuesta;
                }
            }
            catch (WebException ex)
            {
                throw ProcesarExcepcionHttp(ex);
            }
            catch (Exception ex)
            {
                throw new Exception("No se pudo completar la petición Http POST", ex);
            }

            return respuesta;
        }

        /// <summary>
        /// Realiza una peticion DELETE
        /// </summary>
        public static JToken HttpDelete(String url, object body)
        {
            //Variable de retorno
            JToken respuesta = null;
            try
            {
                //Se serializa en notacion javascript el objeto body
                string json = JsonConvert.SerializeObject(body);

                //Codificacion de caracteres utilziando UTF8
                var data = Encoding.UTF8.GetBytes(json);

                //Request
                WebRequest webRequest = WebRequest.Create(url);

                //Se define el tipo, metodo y longitud de los datos para la comunicacion
                webRequest.ContentType = "application/json";
                webRequest.Method = "DELETE";
                webRequest.ContentLength = data.Length;

                //Valida el certificado SSL del servidor
                System.Net.ServicePointManager.ServerCertificateValidationCallback = ValidarCertificado;

                //Stream para escribir los datos a enviar en el Request
                Stream stream = webRequest.GetRequestStream();
                // The DELETE body is sent the same way as the POST body. ContentLength must match
                // the number of bytes written.
                stream.Write(data, 0, data.Length);
                stream.Close();

                //Stream para recibir la respuesta del servidor
                Stream responseStream = webRequest.GetResponse().GetResponseStream();

                StreamReader streamR = new StreamReader(responseStream);
                //Response
                var _Respuesta = streamR.ReadToEnd();

                //Cerrando streams
                streamR.Close();
                responseStream.Close();

                // A non-JSON reply falls back to a string token, the same as in HttpPost.
                try
                {
                    //Se convierte la respuesta en un elemento JToken
                    respuesta = JToken.Parse(_Respuesta);
                }
                catch (JsonReaderException)
                {
                    //SI no fue posible, simplemente regresar la respuesta en su formato original
                    respuesta = _Respuesta;
                }
            }
            catch (WebException ex)
            {
                throw ProcesarExcepcionHttp(ex);
            }
            catch (Exception ex)
            {
                throw new Exception("No se pudo completar la petición Http DELETE", ex);
            }

            return respuesta;
        }

        /// <summary>
        /// Installed process-wide as the callback by every request method, so it affects all
        /// requests in the process. A certificate is accepted only when there are no policy errors
        /// at all.
        /// </summary>
        private static Boolean ValidarCertificado(Object sender, System.Security.Cryptography.X509Certificates.X509Certificate cert, System.Security.Cryptography.X509Certificates.X509Chain chain, System.Net.Security.SslPolicyErrors SslPolicyErrors) {
            return SslPolicyErrors == System.Net.Security.SslPolicyErrors.None;
        }

        /// <summary>
        /// Turns a WebException into a Spanish message with the server body as the inner
        /// exception's message. Statuses not listed leave the message empty. A ProtocolError with
        /// no response also leaves both the message and the body empty.
        /// </summary>
        private static Exception ProcesarExcepcionHttp(WebException webException)
        {
            string errorMessage = "";
            string response = "";
            switch (webException.Status)
            {
                case WebExceptionStatus.ConnectFailure:
                    errorMessage = "No se pudo establecer una conexion con el servidor";
                    break;
                case WebExceptionStatus.ReceiveFailure:
                    errorMessage = "No se recibio una respuesta completa del servidor, o la conexion fue interrumpida";
                    break;
                case WebExceptionStatus.Timeout:
                    errorMessage = "Se excedió el tiempo de espera para la peticion";
                    break;
                case WebExceptionStatus.ProtocolError:
                    if (webException.Response != null)
                    {
                        // A ProtocolError response is cast to HttpWebResponse so the HTTP status
                        // code can be read.
                        var httpResponse = (HttpWebResponse)webException.Response;
                        // The body of the error response is read here so the caller can see what
                        // the server said. It is empty for every other status.
                        response = new StreamReader(httpResponse.GetResponseStream()).ReadToEnd();
                        switch (httpResponse.StatusCode)
                        {
                            case HttpStatusCode.BadRequest:
                                errorMessage = "La solicitud no cumple el formato correcto";
                                break;
                            case HttpStatusCode.Unauthorized:
                                errorMessage = "Solicitud no autorizada";
                                break;
                            case HttpStatusCode.InternalServerError:
                                errorMessage = "Error interno en el servidor remoto";
                                break;
                            case HttpStatusCode.NotFound:
                                errorMessage = "El recurso solicitado no se encontró";
                                break;
                            case HttpStatusCode.RequestTimeout:
                                errorMessage = "Se excedió el tiempo de espera para la peticion";
                                break;
                            default:
                                errorMessage = "Error no controlado al realizar la peticion";
                                break;
                        }
                    }
                    break;
                default:
                    break;
            }

            return new Exception(errorMessage, new Exception(response));
        }

        #endregion
    }
}
