/*
 * Connects the program to MercadoLibre in two ways. Testing, login and publishing go to an
 * intermediary API at UrlAPI, while category lists, category details and category suggestions come
 * straight from MercadoLibre's public endpoints and are deserialized into model objects.
 * Publishing runs in two steps: CrearJsonPublicacion builds one JSON document with company data
 * from EN and one entry per article with its image list, and PublicarArticulosMeLi posts that
 * document. EN is the shared environment passed to every table object created here.
 */
using System;
using System.Net;
using System.Diagnostics;
using System.Web;
using System.Collections.Generic;
using System.Data;
using Comunes;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System.Net.Security;
using System.IO;
using SylaVel.ModelObjects;
using System.Linq;

namespace SylaVel
{
	public class BEServicioMeLi
	{
		public Entorno EN;
		/// <summary>
		/// Sent as client_id in the authorization URL that RedireccionarLogin builds.
		/// </summary>
		const long APP_ID = 0;
		const string URL_PREDICTOR = "https://api.mercadolibre.com/sites/MLA/domain_discovery/search";
		const string URL_CATEGORIES = "https://api.mercadolibre.com/sites/MLA/categories";
		const string URL_CATEGORIES_BY_ID = "https://api.mercadolibre.com/categories/";
		public enum TipoRespuesta
		{
			PulicacionError = -1,
			UsuarioNoLogueado = 1,
			PublicacionOk = 2,
			ActualizacionOk = 3
		}

		public BEServicioMeLi(Entorno valEN)
		{
			EN = valEN;
		}

		/// <summary>
		/// The base address ends with a slash, and the "api/MeLi/..." paths are appended to it
		/// directly. Both branches return the same address.
		/// </summary>
		public string UrlAPI
		{
			get
			{
				if (Debugger.IsAttached)
				{
					return "http://203.0.113.10:8525/";
				}
				else
				{
					return "http://203.0.113.10:8525/";
				}
			}
		}

		/// <summary>
		/// Accepts a server certificate only when SslPolicyErrors reports no error, meaning the
		/// chain and host name validated.
		/// </summary>
		private bool AcceptAllCerts(object sender, System.Security.Cryptography.X509Certificates.X509Certificate cert,
								   System.Security.Cryptography.X509Certificates.X509Chain chain, SslPolicyErrors SslPolicyErrors)
		{
			return SslPolicyErrors == SslPolicyErrors.None;
		}

		private JObject CrearJsonPublicacion(string MailML, List<ARTICULOS> lsArticulos)
		{
			JObject retJsonPub = new JObject();
			JArray jsArticulos = new JArray();
			JObject jObject = new JObject();
			JArray jFotos = new JArray();
			DataTable DT = new DataTable();
			// One IMAGENES, one IMG_ART and one DataTable serve every article. For each image row,
			// img is pointed at it by setting NUMERO_ before Validar is called.
			IMAGENES img = new IMAGENES(EN);
			IMG_ART imgArt = new IMG_ART(EN);
			try
			{
				retJsonPub.Add("cuitEmpresa", EN.Empresa.CUIT_);
				retJsonPub.Add("razonSocialEmpresa", EN.Empresa.NOMBRE_);
				retJsonPub.Add("mailUsuarioEmpresa", MailML);
				foreach (ARTICULOS ART in lsArticulos)
				{
					jFotos = new JArray();
					JObject jArt = new JObject();
					jArt.Add("id", ART.CODIGO_);
					jArt.Add("description", ART.DESCRI_);
					jArt.Add("category_id", ART.CATML_);
					jArt.Add("price", ART.PRELIS_);
					jArt.Add("available_quantity", ART.CANTID_);
					jArt.Add("buying_mode", ART.OBSERV_);
					// A null placeholder takes the pictures key here, and the picture array set
					// below replaces it.
					jArt.Add("pictures", null);
					jObject = jArt;

					// Single quotes in the article code are doubled for the filter expression, so
					// a code O'K becomes COD_ART = 'O''K'.
					imgArt.Consultar(DT, " COD_ART = '" + FuncionesComunes.NNString(ART.CODIGO_).Replace("'", "''") + "'");
					if (DT.Rows.Count > 0)
					{
						foreach (DataRow R in DT.Rows)
						{
							img.NUMERO_ = FuncionesComunes.NNInt32(R[IMG_ART.NUMERO_IMG]);
							// Only images for which Validar succeeds add their IMAGEN_ value to
							// the pictures array.
							if (img.Validar())
							{
								jFotos.Add(img.IMAGEN_);
							}
						}
					}
					// Replaces the null placeholder, so an article without valid images still gets
					// an empty array.
					jObject["pictures"] = jFotos;

					jsArticulos.Add(jObject);
				}

				//Datos del JSON.
				retJsonPub.Add("articulos", jsArticulos);
			}
			catch (Exception ex)
			{
				throw new Exception("No se pudo generar el archivo JSON de MeLi", ex);
			}

			return retJsonPub;
		}

		public bool ApiTest()
		{
			WebRequest request = null;
			HttpWebResponse response = null;
			request = WebRequest.Create(UrlAPI + "api/MeLi/TestAPI");
			request.Method = "GET";
			try
			{
				// The callback is set on ServicePointManager, which is process-wide, so it also
				// governs later HTTPS requests made by other code.
				ServicePointManager.ServerCertificateValidationCallback = AcceptAllCerts;
				response = (HttpWebResponse)request.GetResponse();
				if (response.StatusCode == HttpStatusCode.OK)
				{
					return (true);
				}
				else if (response.StatusCode == HttpStatusCode.BadRequest)
				{
					return (false);
				}
				else
				{
					//aca ya seria un error no contemplado.
				}
			}
			catch (Exception e) { }
			// This is reached for any status other than OK and for every exception swallowed
			// above, including a connection failure.
			return (false);
		}

		public void RedireccionarLogin()
		{
			try
			{
				//La url de la API.
				string linkML = "https://auth.mercadolibre.com.ar/authorization?response_type=code&client_id=" + APP_ID +
					"&redirect_uri=" + HttpUtility.UrlEncode(UrlAPI + "api/MeLi/");

				// Process.Start hands the URL to the system's default handler, normally a browser.
				// The redirect_uri is the URL-encoded UrlAPI plus "api/MeLi/".
				Process.Start(linkML);
			}
			catch (Exception ex)
			{
				// Any failure, for example no handler for the URL, surfaces as this fixed message,
				// and the inner exception is not attached.
				throw new Exception("MercadoLibre se encuentra inhabilitado para el usuario actual.");
			}
		}

		public string PublicarArticulosMeLi(string MailML, List<ARTICULOS> lsArticulos)
		{
			try
			{
				JObject jPubs = CrearJsonPublicacion(MailML, lsArticulos);
				// ContentLength below counts bytes, not characters: a description containing "ñ"
				// adds two bytes for that one character.
				byte[] bytes = System.Text.Encoding.UTF8.GetBytes(jPubs.ToString());
				WebRequest request = null;
				request = WebRequest.Create(UrlAPI + "api/MeLi/Publicar");
				request.ContentType = "application/json";
				request.Method = "POST";
				// Set the ContentLength property of the WebRequest.
				request.ContentLength = bytes.Length;
				// Get the request stream.
				Stream dataStream = request.GetRequestStream();
				// Write the data to the request stream.
				dataStream.Write(bytes, 0, bytes.Length);
				// Close the Stream object.
				dataStream.Close();
				//Recibimos sincronicamente la respuesta...
				HttpWebResponse webResponse = (HttpWebResponse)request.GetResponse();
				Stream webStream = webResponse.GetResponseStream();
				StreamReader responseReader = new StreamReader(webStream);
				// The response body is returned unparsed, as whatever text the intermediary API
				// sent.
				string response = FuncionesComunes.NNString(responseReader.ReadToEnd());
				webStream.Close();
				return response;
			}
			catch (Exception ex)
			{
				// Failures come back as the exception text through the same string return, so
				// callers see them as ordinary responses.
				return ex.Message;
			}
		}

		public List<MeLiCategory> ObtenerCategoriasBase()
		{
			List<MeLiCategory> lstRetMeliCategories;
			try
			{
				//Category root
				object rootCateg = FuncionesHTTP.HttpGet(URL_CATEGORIES, null, null);
				// The root categories endpoint answers with a JSON array, and each element is
				// deserialized into its own MeLiCategory.
				JArray oArray = JArray.Parse(FuncionesComunes.NNString(rootCateg));

				MeLiCategory oMeliCat = null;
				lstRetMeliCategories = new List<MeLiCategory>();
				foreach (JObject ojO in oArray.Children<JObject>())
				{
					oMeliCat = JsonConvert.DeserializeObject<MeLiCategory>(ojO.ToString());
					lstRetMeliCategories.Add(oMeliCat);
				}
			}
			catch (Exception ex)
			{
				throw new Exception("No se pudo obtener la lista de categorias desde MeLi", ex);
			}

			return lstRetMeliCategories;
		}
		
		public List<MeLiCategory> ObtenerSubCategorias(string id)
		{
			//Category root
			List<MeLiCategory> lstRetMeliCategories = new List<MeLiCategory>();
			try
			{
				// The category detail is a JSON object, and its subcategories sit under the
				// "children_categories" property.
				object rootCateg = FuncionesHTTP.HttpGet(URL_CATEGORIES_BY_ID + id, null, null);
				var test = FuncionesComunes.NNString(rootCateg);
				JObject categoryDesc = JObject.Parse(test);
				//Todas las propiedades del tipo JArray
				var jProperties = categoryDesc.Property("children_categories");
				// Property returns a JProperty whose only child is its value, so test1[0] is the
				// children array. A missing property leaves jProperties null, and the resulting
				// exception is wrapped at 319.
				var test1 = jProperties.ToArray();
				var test3 = test1[0];
				var test4 = test3.ToString();
				JArray jArrChildrenCat = JArray.Parse(test4);
				foreach (JObject child in jArrChildrenCat.Children<JObject>())
				{
						lstRetMeliCategories.Add(JsonConvert.DeserializeObject<MeLiCategory>(child.ToString()));
				}
			}
			catch (Exception ex )
			{
				throw new Exception("No se pudo obtener la subcategoria desde MeLi", ex);
			}

			return lstRetMeliCategories;
		}

		public MeLiCategory ObtenerDetalleCategoria(string id)
		{
			MeLiCategory oDetalleCategoria;
			try
			{
				//Category root
				object rootCateg = FuncionesHTTP.HttpGet(URL_CATEGORIES_BY_ID + id, null, null);
				JObject categoryDesc = JObject.Parse(FuncionesComunes.NNString(rootCateg));
				oDetalleCategoria = JsonConvert.DeserializeObject<MeLiCategory>(categoryDesc.ToString());
				// The category image is downloaded only when a picture URL is present, and Img
				// stays unset otherwise.
				if (!string.IsNullOrEmpty(oDetalleCategoria.Picture))
				{
					oDetalleCategoria.Img = FuncionesHTTP.HttpDownloadImage(oDetalleCategoria.Picture);
				}
			}
			catch (Exception ex)
			{
				throw new Exception("No se pudo obtener el detalle de la categoria desde MeLi", ex);
			}

			return oDetalleCategoria;
		}

		public List<MeLiDomain> ObtenerCategoriasSugeridas(string nombreArticulo)
		{
			List<MeLiDomain> listaCategoriasPosibles = new List<MeLiDomain>();
			try
			{
				// The article name becomes the "q" query parameter of the domain discovery search.
				Dictionary<string, object> queryParameters = new Dictionary<string, object>()
				{
					{ "q", nombreArticulo}
				};

				object rootCateg = FuncionesHTTP.HttpGet(URL_PREDICTOR, queryParameters, null);
				// The predictor answers with an array of domain suggestions, and each one becomes
				// a MeLiDomain in the returned list.
				JArray oArray = JArray.Parse(FuncionesComunes.NNString(rootCateg));

				foreach (JObject ojO in oArray.Children<JObject>())
				{
					listaCategoriasPosibles.Add(JsonConvert.DeserializeObject<MeLiDomain>(ojO.ToString()));
				}
			}
			catch (Exception ex)
			{
				throw new Exception("No se pudo obtener la sugerencia de categorias", ex);
			}
			return listaCategoriasPosibles;
		}
	}
}
