/*
 * Turns the list fields of the signed-XML DTO into the nested interoperability structure of the
 * general custom tag. CreateInteroperabilidad wraps one group named by SSB02.
 * CreateGroupCollection fills one collection entry per element of SSB06, naming each entry by
 * SSB04. CreateAdditionalInformation then builds 19 name/value items for that entry, asking
 * SelectFieldAdditionalInformation which SSB lists to read for each slot. The DTO given to the
 * constructor is the only shared state; these methods only read it, so any call order works once
 * it is set.
 */
using System.Collections.Generic;
using AlbeNia.Libreria;
using AlbeNia.Ubl2.Sectores;

namespace AlbeNia.LibreriaC.FEVP
{
    /// <summary>
    /// Clase que genera la sección del CustomeTagGeneral asociado a la Factura Electrónica de Venta de Provedores.
    /// </summary>
    public class BuildFevpCustomTagGeneral
    {
        /// <summary>
        /// Datos del XML firmado.
        /// </summary>
        private readonly ElectronicInvoiceXmlDto datosXML;

        /// <summary>
        /// Variable para loguear errores en la aplicación.
        /// </summary>
        private readonly ProcesarEventos Eventos = new ProcesarEventos();

        /// <summary>
        /// Initializes a new instance of the <see cref="BuildFevpCustomTagGeneral"/> class.
        /// </summary>
        /// <param name="valoresXML">Datos del XML firmado que se utilizarán para generar el CustomTagGeneral.</param>
        public BuildFevpCustomTagGeneral(ElectronicInvoiceXmlDto valoresXML)
        {
            // Stored as given; every later method indexes into its SSB lists, so it must not be
            // null and those lists must be filled before CreateInteroperabilidad runs.
            datosXML = valoresXML;
        }

        /// <summary>
        /// Método encargado de generar la etiqueta CustomTagCeneral para los documentos JSON que se envían al OSE.
        /// </summary>
        /// <returns>CustomTagGeneralInteroperabilidad.</returns>
        private CustomTagGeneralInteroperabilidad CreateInteroperabilidad()
        {
            // A single group is built, and its collection is assembled right here, so the DTO is
            // read at the moment this method is called.
            CustomTagGeneralInteroperabilidad Interoperabilidad = new CustomTagGeneralInteroperabilidad
            {
                Group = new CustomTagGeneralInteroperabilidadGroup
                {
                    schemeName = datosXML.SSB02,
                    Collection = CreateGroupCollection(),
                },
            };
            return Interoperabilidad;
        }

        /// <summary>
        /// Método encargado de llenar los campos de la realacionados al la etqueta CustomTagGeneralInteroperabilidadGroupCollection.
        /// </summary>
        /// <returns>CustomTagGeneralInteroperabilidadGroupCollection.</returns>
        private CustomTagGeneralInteroperabilidadGroupCollection[] CreateGroupCollection()
        {
            // The array always has three slots and SSB06.Count decides how many are filled: with
            // one element, slots 1 and 2 stay null, and a count above three makes the assignment
            // throw IndexOutOfRangeException.
            CustomTagGeneralInteroperabilidadGroupCollection[] Collection = new CustomTagGeneralInteroperabilidadGroupCollection[3];

            // SSB06 drives the loop, so every SSB list read further down must have at least
            // SSB06.Count elements; an empty SSB06 returns an array of three nulls.
            for (int posicion = 0; posicion <= datosXML.SSB06.Count - 1; posicion++)
            {
                // Every entry shares the scheme name SSB04; only its additional information
                // differs, and it is taken from position posicion of each SSB list.
                Collection[posicion] = new CustomTagGeneralInteroperabilidadGroupCollection
                {
                    schemeName = datosXML.SSB04,
                    AdditionalInformation = CreateAdditionalInformation(posicion),
                };
            }

            return Collection;
        }

        /// <summary>
        /// Metodo encargado de llenar los campos del CustomTagGeneralInteroperabilidadGroupCollectionAdditionalInformation.
        /// </summary>
        /// <returns>CustomTagGeneralInteroperabilidadGroupCollectionAdditionalInformation.</returns>
        private CustomTagGeneralInteroperabilidadGroupCollectionAdditionalInformation[] CreateAdditionalInformation(int posicion)
        {
            // The array has 28 slots but only indices 0 to 18 are written, so slots 19 to 27 are
            // null in the returned array.
            CustomTagGeneralInteroperabilidadGroupCollectionAdditionalInformation[] additionalInformation = new CustomTagGeneralInteroperabilidadGroupCollectionAdditionalInformation[28];
            // The bound is inclusive, so the loop runs 19 times, matching cases 0 to 18 of
            // SelectFieldAdditionalInformation; a higher bound without new cases would get an
            // empty list, and value[0] would throw.
            int maxRang = 18;

            for (int index = 0; index <= maxRang; index++)
            {
                // Argument order matters: index chooses which SSB lists to read and posicion
                // chooses the element within them, matching the callee's (posicion,
                // posicionAdditional) parameters.
                List<string> value = SelectFieldAdditionalInformation(index, posicion);

                // Only these four slots get a four-item list, so only they carry schemeID and
                // schemeName; for example, index 8 with posicion 0 gives Name=SSB24[0],
                // Value=SSB25[0], schemeID=SSB26[0], schemeName=SSB27[0].
                if (index == 1 || index == 7 || index == 8 || index == 9)
                {
                    additionalInformation[index] = new CustomTagGeneralInteroperabilidadGroupCollectionAdditionalInformation
                    {
                        Name = value[0],
                        Value = new CustomTagGeneralInteroperabilidadGroupCollectionAdditionalInformationValue
                        {
                            Value = value[1],
                            schemeID = value[2],
                            schemeName = value[3],
                        },
                    };
                }
                else
                {
                    // Two-item slots set only Name and the inner Value, leaving schemeID and
                    // schemeName unset.
                    additionalInformation[index] = new CustomTagGeneralInteroperabilidadGroupCollectionAdditionalInformation
                    {
                        Name = value[0],
                        Value = new CustomTagGeneralInteroperabilidadGroupCollectionAdditionalInformationValue
                        {
                            Value = value[1],
                        },
                    };
                }
            }

            return additionalInformation;
        }

        /// <summary>
        /// Metodo encargoado de seleccionar el campo name y value del CustomTagGeneralInteroperabilidadGroupCollection de forma dinámica.
        /// </summary>
        /// <param name="posicion">posicion.</param>
        /// <param name="posicionAdditional">posicionAdditional.</param>
        /// <returns>`List`<`string`>.</returns>
        private List<string> SelectFieldAdditionalInformation(int posicion, int posicionAdditional)
        {
            // The list starts empty; a posicion outside 0 to 18 matches no case and is returned
            // empty.
            List<string> listResult = new List<string>();

            // Each case reads the same element from two or four parallel lists: two-item cases
            // give Name then Value, and cases 1, 7, 8 and 9 add schemeID and schemeName in that
            // order.
            switch (posicion)
            {
                case 0:
                    listResult.Add(datosXML.SSB05[posicionAdditional]);
                    listResult.Add(datosXML.SSB06[posicionAdditional]);
                    break;
                case 1:
                    listResult.Add(datosXML.SSB07[posicionAdditional]);
                    listResult.Add(datosXML.SSB08[posicionAdditional]);
                    listResult.Add(datosXML.SSB09[posicionAdditional]);
                    listResult.Add(datosXML.SSB10[posicionAdditional]);
                    break;
                // For cases 2 to 6, slot k reads SSB(2k+7) and SSB(2k+8); for example, case 4
                // reads SSB15 and SSB16.
                case 2:
                    listResult.Add(datosXML.SSB11[posicionAdditional]);
                    listResult.Add(datosXML.SSB12[posicionAdditional]);
                    break;
                case 3:
                    listResult.Add(datosXML.SSB13[posicionAdditional]);
                    listResult.Add(datosXML.SSB14[posicionAdditional]);
                    break;
                case 4:
                    listResult.Add(datosXML.SSB15[posicionAdditional]);
                    listResult.Add(datosXML.SSB16[posicionAdditional]);
                    break;
                case 5:
                    listResult.Add(datosXML.SSB17[posicionAdditional]);
                    listResult.Add(datosXML.SSB18[posicionAdditional]);
                    break;
                case 6:
                    listResult.Add(datosXML.SSB19[posicionAdditional]);
                    listResult.Add(datosXML.SSB20[posicionAdditional]);
                    break;
                // Slot 7 takes its schemeName from SSB50, because SSB24 is used by slot 8.
                case 7:
                    listResult.Add(datosXML.SSB21[posicionAdditional]);
                    listResult.Add(datosXML.SSB22[posicionAdditional]);
                    listResult.Add(datosXML.SSB23[posicionAdditional]);
                    listResult.Add(datosXML.SSB50[posicionAdditional]);
                    break;
                case 8:
                    listResult.Add(datosXML.SSB24[posicionAdditional]);
                    listResult.Add(datosXML.SSB25[posicionAdditional]);
                    listResult.Add(datosXML.SSB26[posicionAdditional]);
                    listResult.Add(datosXML.SSB27[posicionAdditional]);
                    break;
                case 9:
                    listResult.Add(datosXML.SSB28[posicionAdditional]);
                    listResult.Add(datosXML.SSB29[posicionAdditional]);
                    listResult.Add(datosXML.SSB30[posicionAdditional]);
                    listResult.Add(datosXML.SSB31[posicionAdditional]);
                    break;
                // For cases 10 to 18, slot k reads SSB(2k+12) and SSB(2k+13); for example, case 14
                // reads SSB40 and SSB41.
                case 10:
                    listResult.Add(datosXML.SSB32[posicionAdditional]);
                    listResult.Add(datosXML.SSB33[posicionAdditional]);
                    break;
                case 11:
                    listResult.Add(datosXML.SSB34[posicionAdditional]);
                    listResult.Add(datosXML.SSB35[posicionAdditional]);
                    break;
                case 12:
                    listResult.Add(datosXML.SSB36[posicionAdditional]);
                    listResult.Add(datosXML.SSB37[posicionAdditional]);
                    break;
                case 13:
                    listResult.Add(datosXML.SSB38[posicionAdditional]);
                    listResult.Add(datosXML.SSB39[posicionAdditional]);
                    break;
                case 14:
                    listResult.Add(datosXML.SSB40[posicionAdditional]);
                    listResult.Add(datosXML.SSB41[posicionAdditional]);
                    break;
                case 15:
                    listResult.Add(datosXML.SSB42[posicionAdditional]);
                    listResult.Add(datosXML.SSB43[posicionAdditional]);
                    break;
                case 16:
                    listResult.Add(datosXML.SSB44[posicionAdditional]);
                    listResult.Add(datosXML.SSB45[posicionAdditional]);
                    break;
                case 17:
                    listResult.Add(datosXML.SSB46[posicionAdditional]);
                    listResult.Add(datosXML.SSB47[posicionAdditional]);
                    break;
                case 18:
                    listResult.Add(datosXML.SSB48[posicionAdditional]);
                    listResult.Add(datosXML.SSB49[posicionAdditional]);
                    break;
            }

            return listResult;
        }
    }
}
