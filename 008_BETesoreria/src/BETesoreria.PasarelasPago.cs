/*
 * Connects the treasury class to two card-payment gateways through three public methods that share
 * no state with each other. ConsultarMetodosPagoPayU posts a GET_PAYMENT_METHODS command and turns
 * the answer into a two-column DataTable. EfectuarPagoPayU posts a fixed SUBMIT_TRANSACTION
 * payload and reports approval as a bool. Both send their payload through Environment.PeticionHttp
 * to PayUTestURL with POST and read the reply as a JObject. EfectuarPagoTodoPago uses a
 * TPConnector to fetch credentials, authorize with the API key and send an authorization request;
 * only on status -1 does it ask for the authorization answer, whose status decides the result.
 */
using System;
using System.Collections.Generic;
using System.Data;
using Comunes;
using SylaVel;
using Newtonsoft.Json.Linq;
using DrabeBex;
using DrabeBex.Model;
using DrabeBex.Exceptions;

namespace BE_Tesoreria
{
    public partial class BETesoreria
    {
        // ----------------------------------------------------------------
        // PayU — Métodos de pago
        // ----------------------------------------------------------------
        public DataTable ConsultarMetodosPagoPayU()
        {
            // The columns are declared before the request, so the caller gets a table with the
            // same two columns even when the gateway answers with anything other than SUCCESS and
            // no rows are added.
            DataTable listado = new DataTable();
            listado.Columns.Add("PaymentMethod");
            listado.Columns.Add("Description");

            // This anonymous object is the request body handed to PeticionHttp; Test is false
            // here, while the payment call sends Test as true.
            object consulta = new
            {
                Test = false,
                Language = "es",
                Command = "GET_PAYMENT_METHODS",
                Merchant = new
                {
                    ApiLogin = "API_LOGIN",
                    ApiKey = "API_KEY"
                }
            };

            // Everything from the HTTP call to the row copying sits inside the try, so a network
            // error, a missing paymentMethods array (the null cast then fails in the foreach) or a
            // failed JObject cast all end in the same wrapped exception.
            try
            {
                JObject respuestaJSON = Environment.PeticionHttp(PayUTestURL, "POST", consulta);

                if (FuncionesComunes.NNString(respuestaJSON["code"]) == "SUCCESS")
                {
                    JArray metodos = (JArray)respuestaJSON["paymentMethods"];
                    foreach (JToken metodo in metodos)
                    {
                        JObject itemMetodo = (JObject)metodo;
                        // Only entries whose type is GT become rows; for example, an answer
                        // listing three methods typed GT, GT and some other value yields a table
                        // of two rows.
                        if (FuncionesComunes.NNString(itemMetodo["type"]) == "GT")
                        {
                            DataRow fila = listado.NewRow();
                            // Each kept entry adds one row holding its PaymentMethod and
                            // Description values, in the order the array lists them.
                            fila["PaymentMethod"] = itemMetodo["PaymentMethod"];
                            fila["Description"] = itemMetodo["Description"];
                            listado.Rows.Add(fila);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // The caught exception is passed as the inner exception, so callers see one
                // generic message while the cause stays reachable through InnerException.
                throw new Exception("Hubo un error de comunicación con los servidores de procesador de Pagos, intente más tarde", ex);
            }

            return listado;
        }

        // ----------------------------------------------------------------
        // PayU — Procesar pago
        // ----------------------------------------------------------------
        public bool EfectuarPagoPayU()
        {
            // The method stays false unless the gateway answers with "SUCCESS" and an approved
            // transaction.
            bool pagoExitoso = false;

            // The whole transaction, including order, buyer, payer, card and device data, is a
            // fixed literal with Test set to true; nothing from arguments or fields goes into it,
            // so every call submits the same value of 100 in GTQ.
            object consulta = new
            {
                Language = "es",
                Command = "SUBMIT_TRANSACTION",
                Merchant = new
                {
                    ApiKey = "API_KEY",
                    ApiLogin = "API_LOGIN"
                },
                Transaction = new
                {
                    Order = new
                    {
                        AccountId = "ACCOUNT_ID",
                        ReferenceCode = "REFERENCIA_PAGO",
                        Description = "Pago de prueba",
                        Language = "es",
                        Signature = "SIGNATURE",
                        NotifyUrl = "https://tienda.example/notificacion",
                        AdditionalValues = new
                        {
                            TX_VALUE = new { Value = 100, Currency = "GTQ" }
                        },
                        Buyer = new
                        {
                            MerchantBuyerId = "1",
                            FullName = "XXXX XXX XXX",
                            EmailAddress = "ejemplo@correo.example",
                            ContactPhone = "5555-0100",
                            DocumentNumber = "0000000000000",
                            ShippingAddress = new
                            {
                                Street1 = "Sector BLuno", Street2 = "Calle 1-15",
                                City = "Guatemala", State = "Guatemala", Country = "GT",
                                PostalCode = "01001", Phone = "5555-0100"
                            }
                        },
                        ShippingAddress = new
                        {
                            Street1 = "Sector BLuno", Street2 = "Calle 1-15",
                            City = "Guatemala", State = "Guatemala", Country = "GT",
                            PostalCode = "01002", Phone = "5555-0100"
                        }
                    },
                    Payer = new
                    {
                        MerchantPayerId = "1",
                        FullName = "Nombre Apellido",
                        EmailAddress = "pagador@correo.example",
                        ContactPhone = "5555-0100",
                        DocumentNumber = "0000000000000",
                        BillingAddress = new
                        {
                            Street1 = "5 relates presado 6e ondermadio my",
                            Street2 = "130 m",
                            City = "Distrito Zezarai",
                            State = "Guatemala",
                            Country = "GT",
                            PostalCode = "01003",
                            Phone = "5555-0100"
                        }
                    },
                    CreditCard = new
                    {
                        Number = "4111111111111111",
                        SecurityCode = "123",
                        ExpirationDate = "2030/12",
                        Name = "NOMBRE APELLIDO"
                    },
                    ExtraParameters = new { INSTALLMENTS_NUMBER = 1 },
                    SourceUrl = "web",
                    ExpirationDate = "2030-12-31",
                    PaymentCountry = "GT",
                    DeviceSessionId = "DEVICE_SESSION_ID",
                    IpAddress = "203.0.113.10",
                    NumberTransaction = "0001",
                    UserAgent = "Mozilla/5.0 (Windows NT 10.0; Win64; x64)"
                },
                Test = true
            };

            try
            {
                // This uses the same transport and URL as the payment-method query; the reply is
                // inspected only for its code and for transactionResponse.state.
                JObject respuestaJSON = Environment.PeticionHttp(PayUTestURL, "POST", consulta);

                // Both the top-level response code and the transaction state are checked to decide success.
                if (FuncionesComunes.NNString(respuestaJSON["code"]) == "SUCCESS"
                    && FuncionesComunes.NNString(respuestaJSON.SelectToken("transactionResponse.state")) == "APPROVED")
                {
                    pagoExitoso = true;
                }
            }
            catch (Exception)
            {
                // A communication or parsing failure therefore surfaces as this exception rather
                // than as false; false means a reply was read but was not both SUCCESS and
                // APPROVED.
                throw new Exception("Hubo un error de comunicación con los servidores de procesador de Pagos, intente más tarde");
            }

            return pagoExitoso;
        }

        // ----------------------------------------------------------------
        // TodoPago — Procesar pago
        // ----------------------------------------------------------------
        public bool EfectuarPagoTodoPago()
        {
            // The method stays false unless the authorization request and its answer both return
            // the accepted status code.
            bool pagoExitoso = false;

            var ambiente = "test";
            var variables = new Dictionary<string, string>
            {
                { "tpMode", "sandbox" }
            };

            // The connector is built with the test environment and the sandbox mode given in
            // variables; this one instance serves every later call in the method, and setAuthorize
            // is called on it before either request is sent.
            TPConnector connector = new TPConnector(ambiente, variables);
            User usuario = new User("Sandbox", "TODOPAGO_PASSWORD");

            try
            {
                // Credentials must be fetched first: the returned User replaces the local one, and
                // its API key and merchant feed setAuthorize and both argument dictionaries below.
                usuario = connector.getCredentials(usuario);
                connector.setAuthorize(usuario.getApiKey());

                // security is the part of the API key after its last hyphen, so a key abc-123
                // gives 123; with no hyphen LastIndexOf returns -1, the start index becomes 0 and
                // the whole key is used.
                var args = new Dictionary<string, string>
                {
                    { "security", usuario.getApiKey().Substring(usuario.getApiKey().LastIndexOf("-") + 1) },
                    { "session", "f11e24d0e5fc8462f76841791b2d0907" },
                    { "MERCHANT", usuario.getMerchant() },
                    { "httpheader[user_agent]", "Mozilla/5.0 (X11; Linux x86_64; rv:78.0) Gecko/20100101 Firefox/78.0" },
                    { "httpheader[referer]", "http://apitestq.todopago.com.ar/promo/?a=a" },
                    { "httpheader[date]", "Sat, 11 Jul 2020 01:20:02 GMT" }
                };

                // The order, billing and shipping fields are fixed strings; AMOUNT, TOTAL,
                // SUBTOTAL and PRECIOUNITARIO all carry 155.5, and several optional fields hold
                // the literal text null rather than a null reference.
                var optsSAR = new Dictionary<string, string>
                {
                    { "MERCHANT", usuario.getMerchant() },
                    { "OPERATIONID", "00000000-0000-0000-0000-3a9d4f9cc08b" },
                    { "CURRENCYCODE", "032" },
                    { "AMOUNT", "155.5" },
                    { "EMAILCLIENTE", "cliente@correo.example" },
                    { "NUMEROCLIENTE", "CG0000000001" },
                    { "TIPODOCUMENTOCLIENTE", "DPI" },
                    { "PAISFACTURACION", "GT" },
                    { "NUMERODOCUMENTOCLIENTE", "0000000000" },
                    { "NOMBRECLIENTE", "Cliente Prueba" },
                    { "EMAILFACTURACION", "cliente@correo.example" },
                    { "NOMBREFACTURACION", "Cliente" },
                    { "APELLIDOFACTURACION", "Prueba" },
                    { "TELEFONOFACTURACION", "5555-0101" },
                    { "CODIGOPOSTALFACTURACION", "1406" },
                    { "PROVINCIAFACTURACION", "CABA" },
                    { "CALLEFACTURACION", "Calle Falsa" },
                    { "NUMEROFACTURACION", "3601" },
                    { "MONEDA", "GTQ" },
                    { "TOTAL", "155.5" },
                    { "POSTCODE", "null" },
                    { "STR1", "FHA3" },
                    { "STR2", "null" },
                    { "ETP", "null" },
                    { "BIRTHDATE", "null" },
                    { "LOCALIDADENVIO", "VICENTE LOPEZ" },
                    { "PAISENVIO", "GT" },
                    { "EMAILENVIO", "cliente@correo.example" },
                    { "NOMBREENVIO", "Cliente" },
                    { "APELLIDOENVIO", "Prueba" },
                    { "TELEFONOENVIO", "5555-0101" },
                    { "CODIGOPOSTALENVIO", "1406" },
                    { "PROVINCIAENVIO", "CABA" },
                    { "CALLEENVIO", "Calle Falsa" },
                    { "COUPONCODE", "null" },
                    { "IMAGENPRODUCTO", "null" },
                    { "STR4", "null" },
                    { "STR5", "null" },
                    { "STR6", "null" },
                    { "STR7", "null" },
                    { "IDPRODUCTOPRINCIPAL", "0004" },
                    { "TIPOPRODUCTOPRINCIPAL", "DIGITAL_GOODS" },
                    { "TIPOENVIO", "RET" },
                    { "MEDIOENVIO", "STORE" },
                    { "SUBTOTAL", "155.5" },
                    { "STR3", "1" },
                    { "PRECIOUNITARIO", "155.5" }
                };

                // Sends args and optsSAR together; the returned dictionary is indexed for
                // StatusCode and, on the -1 path, for RequestKey and PublicRequestKey, and a
                // missing key throws from the indexer.
                Dictionary<string, object> respuestaSAR = connector.SendAuthorizeRequest(args, optsSAR);

                switch (FuncionesComunes.NNInt32(respuestaSAR["StatusCode"]))
                {
                    case -1:
                        // The result is set to true before the answer is fetched. The answer's
                        // status code is read afterwards and decides the value this method
                        // returns.
                        pagoExitoso = true;

                        // The second request repeats security and MERCHANT, sets session to null,
                        // and links to the first call through the two request keys that call
                        // returned.
                        var argsGAA = new Dictionary<string, string>
                        {
                            { "security", usuario.getApiKey().Substring(usuario.getApiKey().LastIndexOf("-") + 1) },
                            { "session", null },
                            { "MERCHANT", usuario.getMerchant() },
                            { "RequestKey", FuncionesComunes.NNString(respuestaSAR["RequestKey"]) },
                            { "PUBLICREQUESTKEY", FuncionesComunes.NNString(respuestaSAR["PublicRequestKey"]) }
                        };

                        var respuestaGAA = connector.GetAuthorizeAnswer(argsGAA);
                        var statusCode = respuestaGAA["StatusCode"].ToString();
                        // The answer's StatusCode is compared as text, so only a value whose
                        // string form is -1 yields true; any other answer overwrites the earlier
                        // true with false.
                        pagoExitoso = statusCode == "-1";
                        break;

                    // Any first-call status other than -1 skips the answer request entirely and
                    // returns false.
                    default:
                        pagoExitoso = false;
                        break;
                }
            }
            catch (EmptyFieldException ex)
            {
                // Only EmptyFieldException and ResponseException are rethrown, each as a new
                // exception of the same type with the caught one passed in; any other exception,
                // such as a missing dictionary key, propagates unchanged.
                throw new EmptyFieldException("Hubo un error al procesar la transacción, Intentelo nuevamente", ex);
            }
            catch (ResponseException ex)
            {
                throw new ResponseException("Hubo un error al procesar la transacción, Intentelo nuevamente", ex);
            }

            return pagoExitoso;
        }
    }
}
