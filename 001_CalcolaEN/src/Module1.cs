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
                    StreamReader buffer;
                    double energiaTotal = 0;
                    List<double> energAlmacen = new List<double>();
                    List<double> dimensAlmacen = new List<double>();

                    string archLectura, archGuardado;
                    // ALMACENO LOS NOMBRES CORRESPONDIENTES DE LOS ARCHIVOS QUE SE DESEA LEER Y CREAR
                    archLectura = My.MyProject.Application.CommandLineArgs[0];
                    archGuardado = My.MyProject.Application.CommandLineArgs[1];
                    // SOLO ME QUEDA LEER EL ARCHIVO, EL CUAL SUPONGO SE ENCUENTRA EN EL MISMO DIRECTORIO.
                    // LEEMOS EL ARCHIVO EN EL AUXILIO DEL BUFFER Y LO VAMOS PONIENDO EN DOS VECTORES
                    using (buffer = new StreamReader(My.MyProject.Application.Info.DirectoryPath + "\\" + archLectura, true))
                    {
                        while (buffer.Peek() != -1)
                        {
                            string[] dummy = buffer.ReadLine().Split(";".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);   // Leo la linea entera, separada por ";"
                            if (dummy.Length > 1)
                            {
                                dimensAlmacen.Add(Conversions.ToDouble(dummy[0]));
                                energAlmacen.Add(Conversions.ToDouble(dummy[1]));
                            }
                        }
                    }
                    // PASAMOS AL CALCULO DE LA ENERGIA
                    long counter = 1;
                    while (counter <= dimensAlmacen.Count - 1)
                    {
                        energiaTotal = energiaTotal + (.5 * (energAlmacen[Conversions.ToInteger(counter)] + energAlmacen[Conversions.ToInteger(counter - 1)]) * (dimensAlmacen[Conversions.ToInteger(counter)] - dimensAlmacen[Conversions.ToInteger(counter - 1)]));
                        ++counter;
                    }


                    // ENSEGUIDA LA COLOCAMOS EN LA RESPUESTA
                    // COMO SE SUPONE QUE LA CARPETA DEBERIA ESTAR CREADA NO CONTROLAMOS IO EXECPTIONS
                    StreamWriter buffer2 = new StreamWriter(My.MyProject.Application.Info.DirectoryPath + "\\" + archGuardado, true);
                    buffer2.WriteLine("EnDis: " + Conversions.ToString(energiaTotal));
                    buffer2.Close();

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
