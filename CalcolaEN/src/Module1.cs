using System.Collections.Generic;
using System.IO;
using System;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
// CALCULADOR DE ENERGIA
// *** RUTINAS UTILIZADAS ***
// UTILIZO LA REGLA DEL TRAPEZOIDE PARA CALCULAR LA INTEGRAL DE LA ENERGIA ESPECTRAL DE UEVOS 

namespace CalcolaEN
{
    static class Module1
    {

        [STAThread()]
        public static void Main()
        {
            try
            {
                // SI HAY ARGUMENTOS Y EXISTEN
                if (My.MyProject.Application.CommandLineArgs.Count > 1)
                {
                    double energiaTotal = 0;
                    List<double> energAlmacen = new List<double>();
                    List<double> dimensAlmacen = new List<double>();

                    string archLectura, archGuardado;
                    // ALMACENO LOS NOMBRES CORRESPONDIENTES DE LOS ARCHIVOS QUE SE DESEA LEER Y CREAR
                    archLectura = My.MyProject.Application.CommandLineArgs[0];
                    archGuardado = My.MyProject.Application.CommandLineArgs[1];
                    // SOLO ME QUEDA LEER EL ARCHIVO, EL CUAL SUPONGO SE ENCUENTRA EN EL MISMO DIRECTORIO.
                    // LEEMOS EL ARCHIVO EN EL AUXILIO DEL BUFFER Y LO VAMOS PONIENDO EN DOS VECTORES
                    using (StreamReader buffer = new StreamReader(My.MyProject.Application.Info.DirectoryPath + "\\" + archLectura, true))
                    {
                        while (buffer.Peek() != -1)
                        {
                            string[] fields = buffer.ReadLine().Split(";".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);   // Leo la linea entera, separada por ";"
                            if (fields.Length > 1)
                            {
                                dimensAlmacen.Add(Conversions.ToDouble(fields[0]));
                                energAlmacen.Add(Conversions.ToDouble(fields[1]));
                            }
                        }
                    }
                    // PASAMOS AL CALCULO DE LA ENERGIA
                    int counter = 1;
                    while (counter <= dimensAlmacen.Count - 1)
                    {
                        energiaTotal = energiaTotal + (.5 * (energAlmacen[counter] + energAlmacen[counter - 1]) * (dimensAlmacen[counter] - dimensAlmacen[counter - 1]));
                        ++counter;
                    }


                    // ENSEGUIDA LA COLOCAMOS EN LA RESPUESTA
                    // COMO SE SUPONE QUE LA CARPETA DEBERIA ESTAR CREADA NO CONTROLAMOS IO EXECPTIONS
                    StreamWriter writer = new StreamWriter(My.MyProject.Application.Info.DirectoryPath + "\\" + archGuardado, true);
                    writer.WriteLine("EnDis: " + Conversions.ToString(energiaTotal));
                    writer.Close();

                }
                else
                {
                    Console.WriteLine("Arguments needed, program will now exit");
                    return;
                }
            }
            catch (Exception exx)
            {
                StreamWriter errLog = new StreamWriter(My.MyProject.Application.Info.DirectoryPath + "\\errCalcolaEN.log", false);
                errLog.WriteLine(exx.InnerException);
                errLog.WriteLine(exx.Message);
                errLog.Close();
            }
        }
    }
}
