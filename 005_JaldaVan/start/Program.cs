// The JaldaVan task start: reads the tasks' settings file and runs each task's Do* method through ServiciosBW.
using System;
using System.IO;
using System.Xml;
using JaldaVan;

namespace JaldaVanTareas
{
    internal static class Program
    {
        /// <summary>
        /// JaldaVanTareas.exe [settings file] [task]: runs every task of the settings file (each
        /// child of /Servicio, its Proceso naming the method), or only the task named.
        /// </summary>
        private static int Main(string[] args)
        {
            string sPath = Path.GetFullPath(args.Length > 0 ? args[0] : Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Tareas.xml"));
            string soloTarea = args.Length > 1 ? args[1] : "";

            // The tasks append to their logs but do not make the folder.
            Directory.CreateDirectory(Path.GetDirectoryName(ServiciosBW.ArchLogService));

            XmlDocument xmldoc = new XmlDocument();
            xmldoc.Load(sPath);
            int errores = 0;
            using (ServiciosBW servicios = new ServiciosBW())
            {
                foreach (XmlNode nodo in xmldoc.SelectNodes("/Servicio/*"))
                {
                    string tarea = nodo.Name;
                    if (soloTarea != "" && tarea != soloTarea) continue;
                    string proceso = nodo.SelectSingleNode("Proceso")?.InnerText ?? "";
                    Console.WriteLine(tarea + ": " + proceso);
                    servicios.currentTarea = tarea;
                    switch (proceso)
                    {
                        case "DoTransacciones": servicios.DoTransacciones(sPath, tarea); break;
                        case "DoNovedades": servicios.DoNovedades(sPath, tarea); break;
                        case "DoCAE": servicios.DoCAE(sPath, tarea); break;
                        case "Importar": servicios.Importar(tarea, sPath).GetAwaiter().GetResult(); break;
                        case "DoMail": servicios.DoMail(sPath, tarea); break;
                        case "DoBackup": servicios.DoBackup(sPath, tarea); break;
                        default:
                            Console.WriteLine(tarea + ": proceso desconocido '" + proceso + "'");
                            errores++;
                            break;
                    }
                }
            }
            return errores == 0 ? 0 : 1;
        }
    }
}
