using GemBox.Pdf;
using AlbeNia.LibreriaC;
using AlbeNia.LibreriaC.AWS;
using AlbeNia.LibreriaC.AWS.Modelos;
using AlbeNia.LibreriaC.Modelos.TablasBaseDatos;
using AlbeNia.LibreriaC.MSAWS.Modelos;
using AlbeNia.LibreriaC.Utilidades;
using AlbeNia.Libreria;
using AlbeNia.UBL2242;
using SendGrid.Helpers.Mail;
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Data.Odbc;
using System.Dynamic;
using System.IO;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;

namespace AlbeNia.LibreriaC.MSAWS
{
	public class ProcesamientoParaAws
	{
		private readonly string _accesKey;
		private readonly string _secretKey;
		private readonly string _queueUrl;
		private readonly bool _nombreUnico;
		private readonly Dictionary<string, ObjetoConfiguracion> configuraciones;

		private readonly S3Async operacionesS3;
		private readonly bool _esParalelo;
		private readonly bool moverArchivoAProcesados; 

		private readonly Libreria.ProcesarEventos Eventos;
		private readonly Libreria.GuardarEventos EventosGuardar;

		public ProcesamientoParaAws(string hRutasConfig)
		{
			if (!File.Exists(hRutasConfig))
			{
				throw new FileNotFoundException("No se econtro archivo: hRutasConfig /En Ruta " + hRutasConfig);
			}
			try
			{
				List<String> configuracionGeneral = AlbeNia.LibreriaC.Utilidades.LeerArchivos.LeerArchivoALista(hRutasConfig);
				// The first line of the route file holds the general settings, pipe-separated:
				// QueueUrl, Operacion and Paralelo. Every later line is a per-folder
				// configuration.
				string[] configGeneral = configuracionGeneral[0].Split('|');
				_queueUrl = configGeneral[0].StartsWith("QueueUrl=", StringComparison.OrdinalIgnoreCase) ? configGeneral[0].Split('=')[1].Trim() : configGeneral[0].Trim();
				// _nombreUnico is false only when Operacion is "Descargar" (any case). Any other
				// value means unique-name mode. A missing Operacion field stops construction.
				if (configGeneral.Length > 1 && configGeneral[1].StartsWith("Operacion=", StringComparison.OrdinalIgnoreCase))
					_nombreUnico = !configGeneral[1].Split('=')[1].Trim().Equals("Descargar", StringComparison.OrdinalIgnoreCase);
				else
					throw new ArgumentException("Excepcion al intentar extraer parametro Operacion en archivo ruta " + hRutasConfig);

				_esParalelo = configGeneral.Length > 1 && configGeneral[2].StartsWith("Paralelo=", StringComparison.OrdinalIgnoreCase) && Convert.ToBoolean(configGeneral[2].Split('=')[1].Trim());

				// Re-reads the same file and skips its first line, so the general line is never
				// taken as a folder configuration.
				configuraciones = ExtraerConfiguracionesDesdeRuta(hRutasConfig);

				AlbeNia.BaseDatos.OperacionesBaseDatos misDatos = new AlbeNia.BaseDatos.OperacionesBaseDatos("Server=db-procesamiento.example;Database=AlbeNia_Configuracion;Uid=usuario_config;Pwd=<PASSWORD>;");
				var mensajeSQLSeleccion = "SELECT configuracionIdProceso, configuracionAccesKey, configuracionSecretKey FROM AlbeNia_Configuracion.Procesos_MSAWS_Seguridad WHERE configuracionTipoServicio =@parametro1";
				Procesos_MSAWS_Seguridad resultado = misDatos.SelectUnico<Procesos_MSAWS_Seguridad>(mensajeSQLSeleccion, "S3");

				if (resultado == null)
				{
					var mensaje = "Variable _accesKey y _secretKey No se pudieron recuperar de la BD";
					throw new ArgumentNullException(mensaje);
				}
				_accesKey = EncriptarSHA256.Decrypt(resultado.configuracionAccesKey, "<CLAVE_DESCIFRADO>");
				_secretKey = EncriptarSHA256.Decrypt(resultado.configuracionSecretKey, "<CLAVE_DESCIFRADO>");

				operacionesS3 = new S3Async(_accesKey, _secretKey);

				// Only the presence of this marker file matters, not its content. With it,
				// processed S3 objects are moved to a Procesados prefix; without it, they are
				// deleted.
				moverArchivoAProcesados = File.Exists(Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS, "MoverArchivoAProcesadosS3.ini"));

				Eventos = new Libreria.ProcesarEventos();
				EventosGuardar = new Libreria.GuardarEventos();
			}
			catch (Exception e)
			{
				Console.WriteLine(e.Message);
				throw;
			}
		}

		/// <summary>
		/// Inicia el procesamiento de mensajes desde Amazon SQS
		/// </summary>
		public async Task IniciarProcesamientoSQS()
		{
			try
			{
				// Se valida si se procesa en paralelo o secuencial.
				if (configuraciones is not null && configuraciones.Count > 0)
				{
					// Both modes loop until a receive returns no messages, and they delete from
					// the queue only the messages that ProcesarMensaje returned.
					if (_esParalelo)
					{
						// Se agrega el ConfigureAwait(false) a la funcion asyncrona para liberar contexto y flujo no quede pegado
						await ProcesarParalelo().ConfigureAwait(false);
					}
					else
					{
						// Se agrega el ConfigureAwait(false) a la funcion asyncrona para liberar contexto y flujo no quede pegado
						await ProcesarSecuencial().ConfigureAwait(false);
					}
				}
			}
			catch (Exception e)
			{
				Console.WriteLine(e.Message);
				throw;
			}
		}

		private async Task ProcesarParalelo()
		{
			Sqs procesarMensajesSQS = new Sqs(_accesKey, _secretKey, _queueUrl);
			List<ModeloEventoS3> listaMensajes;

			// Se agrega el ConfigureAwait(false) a la funcion asyncrona para liberar contexto y flujo no quede pegado
			do
			{
				listaMensajes = await procesarMensajesSQS.LeerDatosSqsMensajesAsync<ModeloEventoS3>().ConfigureAwait(false);
				if (listaMensajes.Any())
				{
					// A concurrent bag, because the tasks below add to it from several threads at
					// once.
					ConcurrentBag<(string idMensaje, string recibo)> listaMensajesDescargados = new ConcurrentBag<(string idMensaje, string recibo)>();
					// Se libera el semaforo en un bloque finally sin importar el resultado
					using (SemaphoreSlim throttler = new SemaphoreSlim(initialCount: 8, maxCount: 10))
					{
						Task[] tasks = listaMensajes.Select(async mensajeSQS =>
						{
							try
							{
								await throttler.WaitAsync().ConfigureAwait(false);
								ModeloEventoS3? mensajeProcesado = await ProcesarMensaje(mensajeSQS).ConfigureAwait(false);
								if (mensajeProcesado != null)
									listaMensajesDescargados.Add((mensajeProcesado.SqsData.IdMensaje, mensajeProcesado.SqsData.Recibo));
							}
							finally
							{
								throttler.Release();
							}
						}).ToArray();
						// Se agrega el ConfigureAwait(false) a la funcion asyncrona para liberar contexto y flujo no quede pegado
						await Task.WhenAll(tasks).ConfigureAwait(false);
					}
					// Se agrega el ConfigureAwait(false) a la funcion asyncrona para liberar contexto y flujo no quede pegado
					await procesarMensajesSQS.EliminarMensajesEnLoteEnColaAsync(listaMensajesDescargados).ConfigureAwait(false);
					EventosGuardar.EscribirEventos("True|True|True|True");
				}
			} while (listaMensajes.Any());
		}

		private async Task ProcesarSecuencial()
		{
			Sqs procesarMensajesSQS = new Sqs(_accesKey, _secretKey, _queueUrl);
			List<ModeloEventoS3> listaMensajes;

			// Se agrega el ConfigureAwait(false) a la funcion asyncrona para liberar contexto y flujo no quede pegado
			do
			{
				listaMensajes = await procesarMensajesSQS.LeerDatosSqsMensajesAsync<ModeloEventoS3>().ConfigureAwait(false);
				if (listaMensajes is not null && listaMensajes.Any())
				{
					// Se dimensiona la lista segun los mensajes recibidos.
					List<(string idMensaje, string recibo)> listaMensajesDescargados = new List<(string idMensaje, string recibo)>(listaMensajes.Count);
					foreach (var mensajeSQS in listaMensajes)
					{
						// Se agrega el ConfigureAwait(false) a la funcion asyncrona para liberar contexto y flujo no quede pegado
						ModeloEventoS3? mensajeEnviado = await ProcesarMensaje(mensajeSQS).ConfigureAwait(false);
						if (mensajeEnviado != null)
							listaMensajesDescargados.Add((mensajeEnviado.SqsData.IdMensaje, mensajeEnviado.SqsData.Recibo));
					}
					// Se agrega el ConfigureAwait(false) a la funcion asyncrona para liberar contexto y flujo no quede pegado
					await procesarMensajesSQS.EliminarMensajesEnLoteEnColaAsync(listaMensajesDescargados).ConfigureAwait(false);
					EventosGuardar.EscribirEventos("True|True|True|True");
				}
			} while (listaMensajes.Any());
		}

		/// <summary>
		/// A non-null return means "remove from queue". Messages whose key has no configuration are
		/// returned as well, so they are dropped without a download. Null keeps the message for
		/// redelivery.
		/// </summary>
		private async Task<ModeloEventoS3?> ProcesarMensaje(ModeloEventoS3? mensajeSQS)
		{
			if (mensajeSQS is null) 
				return mensajeSQS;
			
			// This lookup key must match the Objeto column of the route file. The same derivation
			// is repeated in DescargarArchivo and MoverArchivosDespuesDeProcesar.
			string llaveABuscar = mensajeSQS.s3Data?.rutaObjeto.SafeSubstringInverso("/");

			if (!string.IsNullOrWhiteSpace(llaveABuscar) && configuraciones.ContainsKey(llaveABuscar))
			{
				bool descargoArchivo = await DescargarArchivo(mensajeSQS.s3Data).ConfigureAwait(false);

				if (descargoArchivo)
					return mensajeSQS;

				return null;
			}

			return mensajeSQS;

		}

		private async Task<bool> DescargarArchivo(S3Data datosArchivo)
		{
			string llaveABuscar = datosArchivo.rutaObjeto.SafeSubstringInverso("/");

			ObjetoConfiguracion configuracion = configuraciones[llaveABuscar];
			bool descargarArchivos = true;
			// The third '/' segment of the object key is used as the file name. For "a/b/c.pdf"
			// the result is "c.pdf". A key with fewer than three segments throws here, outside the
			// try, so the exception reaches the caller.
			string rutaArchivo = $"{configuracion.RutaDestino}Originales\\{datosArchivo.rutaObjeto.Split('/')[2]}";
			string rutaArchivoTemporal = $"{configuracion.RutaDestino}Temp\\{datosArchivo.rutaObjeto.Split('/')[2]}"; // Directorio temporal

			try
			{
				if (!_nombreUnico)
				{
					rutaArchivo = $"{configuracion.RutaDestino}{datosArchivo.rutaObjeto.Split('/')[2]}";
					// In download mode the temporary path is dated (year, month in letters, day),
					// and a D:\ drive is redirected to X:\.
					rutaArchivoTemporal = $@"{configuracion.RutaDestino}{DateTime.Now.Year}\{ConvertirFechas.ConvertirFechaALetras(DateTime.Now.Month.ToString())}\{DateTime.Now.Day}\{datosArchivo.rutaObjeto.Split('/')[2]}".Replace("D:\\", "X:\\");
				}
				else
				{
					// In "Descargar Unicos _pdf" mode, _imp.ps and IV_ files are not downloaded.
					// Their S3 objects are still moved or deleted below.
					if (configuracion.Ejecucion.Contains("Descargar Unicos _pdf") && (rutaArchivoTemporal.EndsWith("_imp.ps") || rutaArchivoTemporal.Contains("IV_")))
					{
						descargarArchivos = false;
					}
				}

				CrearDirectorios crearDirectorio = new CrearDirectorios();
				crearDirectorio.CrearDirectorio(Path.GetDirectoryName(rutaArchivoTemporal));
				crearDirectorio.CrearDirectorio(Path.GetDirectoryName(rutaArchivo));


				//Si el objeto no tiene nombre de documento no se descarga
				string numeroDocumento = Path.GetFileNameWithoutExtension(datosArchivo.rutaObjeto.Replace(llaveABuscar, ""));
				// When the key has no document name, it reports success so that the message leaves
				// the queue without any download.
				if (string.IsNullOrWhiteSpace(numeroDocumento))
				{ return true; }

				if (descargarArchivos)
				{
					Eventos.ProcesarEventos("S3 Descarga", datosArchivo.rutaObjeto ?? "",
					Path.GetFileName(rutaArchivoTemporal).Replace("_", "&&") + "____",
						rutaArchivoTemporal,
					  "Comienza Descarga",
					  configuracion.Configuracion, "", "", "", "", "", "");
					string mensaje = await operacionesS3.DescargarObjetoDeBaldeAsync(datosArchivo.nombreBalde, datosArchivo.rutaObjeto, rutaArchivoTemporal);
					Eventos.ProcesarEventos("S3 Descarga", datosArchivo.rutaObjeto ?? "",
						Path.GetFileName(rutaArchivoTemporal).Replace("_", "&&") + "____",
						rutaArchivoTemporal,
					  "Termina Descarga",
					  configuracion.Configuracion, "", "", "", "", "", "");
					// Success is judged by the file being on disk, not by the returned message.
					if (File.Exists(rutaArchivoTemporal))
					{
						if (MoverArchivo(rutaArchivoTemporal))
						{
							CopiarArchivosDescargados(rutaArchivoTemporal, rutaArchivo, _nombreUnico);
						}

						// The S3 object is moved or deleted even if MoverArchivo refused the copy.
						await MoverArchivosDespuesDeProcesar(datosArchivo, configuracion.Ejecucion);
						return true;
					}
					else
					{
						// A missing S3 key counts as done, so a deleted object does not keep its
						// message cycling. Any other failure falls through to false.
						if (mensaje.StartsWith("The specified key does not exist"))
						{
							return true;
						}
					}
				}
				else
				{
					await MoverArchivosDespuesDeProcesar(datosArchivo, configuracion.Ejecucion);
					return true;
				}
			}
			catch (Exception e)
			{
				Eventos.ProcesarEventos("S3 Descarga", datosArchivo.rutaObjeto ?? "",
						Path.GetFileName(rutaArchivoTemporal).Replace("_", "&&") + "____",
						rutaArchivoTemporal,
						  e.Message,
						  configuracion.Configuracion, "", "", "", "", "", "");
				Console.WriteLine(e.Message + " / " + e.StackTrace);
			}
			return false;
		}

		/// <summary>
		/// Valida si el archivo temporal debe copiarse a la carpeta destino.
		/// </summary>
		/// <param name="rutaArchivoTemporal">Ruta temporal del archivo descargado.</param>
		private bool MoverArchivo(string rutaArchivoTemporal)
		{
			//Para los estados de pago se cuenta la cantidad de archivos dentro de la carpeta temporal;
			//si hay tres o mas se retorna false para que no se copie el archivo a la carpeta destino.
			if (rutaArchivoTemporal.Contains("_EstadosPago"))
			{
				string[] files = Directory.GetFiles(Path.GetDirectoryName(rutaArchivoTemporal));
				// Counts the files in the temporary folder, this one included. With 3 or more
				// files (for example 3 - 1 = 2, which is not < 2) the copy is refused.
				if (!((files.Length - 1) < 2)) { return false; }								
			}

			//validamos que la ruta tenga nombre de archivo.
			if (!String.IsNullOrWhiteSpace(Path.GetFileName(rutaArchivoTemporal)))
				return true;
			else
				return false;
		}

		/// <summary>
		/// Copia el archivo descargado a la ruta destino y, si el nombre es unico, lo elimina de la carpeta temporal
		/// </summary>
		/// <param name="archivoTemporal">Ruta del archivo temporal</param>
		/// <param name="archivo">Ruta destino del archivo</param>
		/// <param name="nombreUnico">Indica si se elimina el archivo temporal</param>
		private void CopiarArchivosDescargados(string archivoTemporal, string archivo, bool nombreUnico)
		{
			try
			{
				FileInfo fileInfoTemporal = new FileInfo(archivoTemporal);
				if (fileInfoTemporal.Exists)
				{
					// A file named exactly "_.pdf" is never copied to the destination, but in
					// unique-name mode it is still deleted from Temp.
					if (Path.GetFileName(archivoTemporal) != "_.pdf") // No copiar archivos _.pdf
					{
						File.Copy(archivoTemporal, archivo, true);
						// One retry after a second if the copy is not visible at the destination.
						if (!File.Exists(archivo))
						{
							Thread.Sleep(1000);
							File.Copy(archivoTemporal, archivo, true);
						}
					}
					if (nombreUnico)
					{
						File.Delete(archivoTemporal);
					}
				}
			}
			catch (Exception e)
			{
				// The retry after a failure runs outside any try, so a second failure propagates
				// to DescargarArchivo, which logs it and returns false.
				Thread.Sleep(1000);
				if (Path.GetFileName(archivoTemporal) != "_.pdf") // No copiar archivos _.pdf
				{
					File.Copy(archivoTemporal, archivo, true);
				}
				if (nombreUnico)
				{
					File.Delete(archivoTemporal);
				}
				Console.WriteLine(e.Message + " / " + e.StackTrace);
			}
		}

		private async Task MoverArchivosDespuesDeProcesar(S3Data datosArchivo, string tipoOperacion)
		{
			string fecha;
			string directorioACrearTemp;
			string directorioACrear;
			string sBaldeOrig = string.Empty;
			string sKeyObjetoOrig = string.Empty;
			string sBaldeDest = "";
			string sKeyObjetoDest = "";
			string[] nombreObjeto = { "", "", "" };
			try
			{
				fecha = "/" + DateTime.Now.Year + "/" + ConvertirFechas.ConvertirFechaALetras(DateTime.Now.Month.ToString()) + "/" + DateTime.Now.Day;
				directorioACrearTemp = datosArchivo.rutaObjeto.SafeSubstringInverso("/");
				// Drops the last character of the folder key, appends "Procesados", then appends
				// the year/month-in-letters/day path.
				directorioACrear = directorioACrearTemp.SafeSubstring(0, directorioACrearTemp.Length - 1) + "Procesados";
				directorioACrear = directorioACrear + fecha;

				nombreObjeto = datosArchivo.rutaObjeto.Split('/');

				//validación para que no trate de mover los archivos que están en procesados
				if (!String.IsNullOrEmpty(nombreObjeto[1]) && nombreObjeto[2] != "Procesados")
				{
					sBaldeOrig = datosArchivo.nombreBalde;
					sKeyObjetoOrig = datosArchivo.rutaObjeto;
					sBaldeDest = datosArchivo.nombreBalde;
					sKeyObjetoDest = directorioACrear + "/" + nombreObjeto[2];

					if (moverArchivoAProcesados)
					{
						await operacionesS3.MoverObjetosEnS3Async(sBaldeOrig, sKeyObjetoOrig, sBaldeDest, sKeyObjetoDest);
					}
					else
					{
						await operacionesS3.EliminarObjetosEnS3Async(sBaldeOrig, sKeyObjetoOrig);
					}
					// The event is skipped only for _imp.ps or IV_ objects in "Descargar Unicos
					// _pdf" mode, matching the files that were not downloaded.
					if (!tipoOperacion.Contains("Descargar Unicos _pdf") || !((sKeyObjetoOrig.EndsWith("_imp.ps") || sKeyObjetoOrig.Contains("IV_"))))
					{
						//Evento
						Eventos.ProcesarEventos("S3 Mover Objetos",
							sBaldeDest + sKeyObjetoDest,
							nombreObjeto[2].Replace("_", "&&") + "____",
							sBaldeDest + sKeyObjetoDest,
							"S3 Mover Archivos",
						"", "", "", "", "", "", "");
					}
					Console.WriteLine("Mover Objetos: " + sBaldeOrig + sKeyObjetoOrig + " - " + sBaldeDest + sKeyObjetoDest);
				}
			}
			catch (Exception e)
			{
				Eventos.ProcesarEventos("S3 Mover Objetos",
							sBaldeDest + sKeyObjetoDest,
							nombreObjeto[2].Replace("_", "&&") + "____",
							sBaldeDest + sKeyObjetoDest,
							e.Message,
							"", "", "", "", "", "", "");
				Console.WriteLine(e.Message + " / " + e.StackTrace);
			}
		}

		private Dictionary<string, ObjetoConfiguracion> ExtraerConfiguracionesDesdeRuta(string hRutasConfig)
		{
			List<String> lines = AlbeNia.LibreriaC.Utilidades.LeerArchivos.LeerArchivoALista(hRutasConfig, System.Text.Encoding.UTF8);
			lines.RemoveAt(0);
			Dictionary<string, ObjetoConfiguracion> configuraciones = new Dictionary<string, ObjetoConfiguracion>(lines.Count);

			foreach (string line in lines)
			{
				ObjetoConfiguracion configuracion = new ObjetoConfiguracion(line.Split('|'));
				try
				{
					if (!string.IsNullOrWhiteSpace(configuracion.Objeto))
					{
						// With duplicate Objeto values, the first line wins and later ones are
						// ignored.
						if (!configuraciones.ContainsKey(configuracion.Objeto))
						{
							configuraciones.Add(configuracion.Objeto, configuracion);
						}
					}
				}
				catch (Exception e)
				{
					Console.WriteLine(e.Message);
					throw;
				}
			}
			return configuraciones;
		}
	}
}
