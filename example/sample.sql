-- One INTRASTAT declaration for March 2019 with a few dispatches and arrivals of its period.
insert into grunit values (1, 'KG'), (2, 'PCE');
insert into grcurrency values (1, 'EUR');
insert into grcompany values (1, 'FI'), (2, 'DE');
insert into drintrcncode values (1, '84713000', 'Portable computers', 2), (2, '94036010', 'Wooden office furniture', 1), (3, 'PAKEND', 'Packaging', 1);
insert into drintrtermdelivery values (1, 'FCA'), (2, 'DAP');
insert into drintrcustomsproc values (1, '11'), (2, '21');
insert into drintrtransport values (1, '3');
insert into grarticle values (1, 1), (2, 2), (3, 3);
insert into dpintrastat values (1, '2019-04-05 10:30', '2019-03-01', '2019-03-31', 2019, 3, 'Mari Maasikas', '10000001', '12345678', null);
insert into sdconsignmd values (1, '2019-03-10', '2019-03-10', 1, 'Tallinn', 1, 1, 1, 1),
                               (2, '2019-03-20', '2019-03-20', 2, 'Tallinn', 1, 1, 1, 1);
insert into pdreceiptd values (11, '2019-03-15', '2019-03-15', 2, 'Tartu', 1, 1, 1, 2);
insert into c_pdreceiptd_trans_country values (11, 'LV');
insert into ddstoredrow values (1, 1, 'A', 'CN', 10, 10, 25, 8000, 8000, null),
                               (2, 1, 'A', 'CN', 5, 5, 12.5, 4000, 4000, null),
                               (2, 3, 'A', 'EE', 1, 1, 2, 30, 30, null),
                               (11, 2, 'A', 'DE', 4, 4, 120, 1600, 1600, null),
                               (11, 2, 'A', 'DE', 0, 0, 0, 90, 90, null);
