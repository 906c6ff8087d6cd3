Namespace Cylaza.Sysatro.CAS.Domain
    ''' <summary>Sterile kits: a kit's stock row comes from its production document (the row's doc no is the
    ''' document's), whose lines name each component's own stock row and its quantity per kit.</summary>
    Public Class MedProductionBLL

        ''' <summary>The kits in stock at the outlet whose name or code contains the text.</summary>
        Public Function GetKitsInStock(ByVal ouCode As String, ByVal text As String) As DataTable
            Return Db.Query("SELECT i.it_name, s.it_code, s.itc_batchno, s.itd_docdt, s.itc_docno, s.itc_doctype, s.itc_slno, s.ou_code, s.itn_qty" &
                            " FROM stock s JOIN kit_production p ON p.ou_code = s.ou_code AND p.pr_docno = s.itc_docno AND p.it_code = s.it_code" &
                            " JOIN item i ON i.it_code = s.it_code" &
                            " WHERE s.ou_code = @p0 AND s.itn_qty > 0 AND (i.it_name ILIKE @p1 OR s.it_code ILIKE @p1) ORDER BY i.it_name, s.itc_batchno",
                            ouCode, Db.Containing(text))
        End Function

        ''' <summary>The kit's stock row.</summary>
        Public Function GetCSSDKitDetails(ByVal kitCode As String, ByVal docNo As String, ByVal ouCode As String) As DataTable
            Return Db.Query("SELECT s.itc_batchno, s.itd_docdt, s.itc_docno, s.itc_doctype, s.itd_expdate, s.it_code, s.itc_slno, s.itn_mrp, s.itc_mrptype," &
                            " s.itn_originalmrp, s.itn_pack, s.itc_purtype, s.itn_qty, s.itn_prate, s.itn_strip, c.mcc_stockable, s.su_code, i.tx_code, t.txn_salper" &
                            " FROM stock s JOIN item i ON i.it_code = s.it_code JOIN item_category c ON c.mcc_code = i.mcc_code JOIN tax t ON t.tx_code = i.tx_code" &
                            " WHERE s.ou_code = @p0 AND s.it_code = @p1 AND s.itc_docno = @p2", ouCode, kitCode, docNo)
        End Function

        ''' <summary>The components on the kit's production document, each with its quantity per kit times qty
        ''' and its stock row. code is given the kit's code.</summary>
        Public Function GetSubItemsForKit(ByVal kitCode As String, ByVal ouCode As String, ByVal qty As String, ByRef code As String, ByVal docNo As String) As DataTable
            code = kitCode
            Return Db.Query("SELECT i.it_name AS medicine, i.it_code AS medicinecode, l.prl_qty * @p3 AS qty, i.it_returnable AS itemtype," &
                            " s.itc_batchno AS batch, s.itd_expdate AS expirydate, s.itn_qty, s.itd_docdt AS docdt, s.itc_doctype AS doctype," &
                            " s.itc_docno AS docno, s.itc_slno, s.itn_prate AS rate, s.itc_purtype AS purchasetype, s.su_code AS suppliercode," &
                            " s.itn_originalmrp, s.itc_mrptype AS mrptype, s.itn_mrp AS mrp, t.txn_salper, c.mcc_stockable AS stockable," &
                            " i.it_batchrqd AS batchrqd, s.itn_strip AS strip, s.itn_pack AS pack, i.tx_code AS taxcode" &
                            " FROM kit_production p JOIN kit_production_line l ON l.ou_code = p.ou_code AND l.pr_docno = p.pr_docno" &
                            " JOIN stock s ON s.ou_code = l.ou_code AND s.it_code = l.it_code AND s.itc_batchno = l.itc_batchno" &
                            " AND s.itc_docno = l.itc_docno AND s.itc_doctype = l.itc_doctype AND s.itc_slno = l.itc_slno" &
                            " JOIN item i ON i.it_code = l.it_code JOIN item_category c ON c.mcc_code = i.mcc_code JOIN tax t ON t.tx_code = i.tx_code" &
                            " WHERE p.ou_code = @p0 AND p.pr_docno = @p1 AND p.it_code = @p2 ORDER BY l.prl_slno",
                            ouCode, docNo, kitCode, CDec(qty))
        End Function

        ''' <summary>Writes the document in one transaction: a new number in the outlet and financial year, the header,
        ''' a line per item; the kit (Returnable False) leaves its stock row and each returnable item goes back to its own.
        ''' False, with nothing written, when a stock row is missing or would go below zero.</summary>
        Public Function SaveReturn(ByVal dto As MedProductionDto) As Boolean
            Using conn As NpgsqlConnection = Db.Open(), tx As NpgsqlTransaction = conn.BeginTransaction()
                Db.Execute(tx, "LOCK TABLE cssd_return IN EXCLUSIVE MODE")
                Dim docNo As Integer
                Using cmd As NpgsqlCommand = Db.Command(conn, tx, "SELECT COALESCE(MAX(cr_docno), 0) + 1 FROM cssd_return WHERE ou_code = @p0 AND fy_code = @p1", {dto.OutletCode, dto.FinYear})
                    docNo = CInt(cmd.ExecuteScalar())
                End Using
                Db.Execute(tx, "INSERT INTO cssd_return (ou_code, fy_code, cr_docno, cr_docdt, ptno, ho_code, user_code, cr_product_rate)" &
                           " VALUES (@p0, @p1, @p2, now(), @p3, @p4, @p5, @p6)",
                           dto.OutletCode, dto.FinYear, docNo, dto.PatientNo, dto.MultiHospitalCode, dto.UserCode, dto.ProductRate)
                Dim lineNo As Integer = 0
                For Each item As MedIngredientsDto In dto.IngredientsList
                    lineNo += 1
                    Db.Execute(tx, "INSERT INTO cssd_return_line (ou_code, fy_code, cr_docno, crl_slno, it_code, itc_batchno, itc_docno, itc_doctype, itc_slno," &
                               " itd_docdt, itd_expdate, crl_qty, crl_returnable, itn_mrp, itn_prate, crl_amount, crl_remarks)" &
                               " VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12, @p13, @p14, @p15, @p16)",
                               dto.OutletCode, dto.FinYear, docNo, lineNo, item.IngredientMedCode, item.BatchNo, item.DocNo, item.DocType, item.ItscSlno,
                               item.DocDate, item.ExpiryDate, item.Quantity, If(item.Returnable, "Y", "N"), item.Mrp, item.Rate, item.Amount, item.Remarks)
                    Dim change As Decimal = If(item.Returnable, item.Quantity, -item.Quantity)
                    If Db.Execute(tx, "UPDATE stock SET itn_qty = itn_qty + @p0 WHERE ou_code = @p1 AND it_code = @p2 AND itc_batchno = @p3" &
                                  " AND itc_docno = @p4 AND itc_doctype = @p5 AND itc_slno = @p6 AND itn_qty + @p0 >= 0",
                                  change, dto.OutletCode, item.IngredientMedCode, item.BatchNo, item.DocNo, item.DocType, item.ItscSlno) = 0 Then
                        tx.Rollback()
                        Return False
                    End If
                Next
                tx.Commit()
                Return True
            End Using
        End Function
    End Class
End Namespace
