-- Stand-in for the portal's booking and set-up screens: the rows that they would have written.
INSERT INTO specialties VALUES ('CARD', 'CARDIOLOGY');
INSERT INTO doctors VALUES ('D01', 'ANITA MENON', 'CARD');
INSERT INTO portal_users VALUES (7, 'Ravi.Kumar@Example.com', '9876543210');
INSERT INTO pay_gateways VALUES (1, 'H01', 'MERCHANT01', 'SALT01', 'http://127.0.0.1:8080/stubs/Gateway.ashx',
                                 'PaymentSuccess.aspx', 'PaymentFailure.aspx', 'sample_provider', 'P');
INSERT INTO portal_settings VALUES ('H01', 'PayOnline', 1, 500.00, 'REG', 100.00);
INSERT INTO hospital_settings VALUES (0);
-- 1001: a registered patient; 1002: a new patient; both booked by portal user 7
INSERT INTO appointment_bookings VALUES
    ('1001', 'H01', 'P0042', 'RAVI KUMAR', '1980-03-15', 'Male', '12 MG ROAD, KOCHI', 'D01', '2026-12-20', '2026-12-20 10:30', 5, 'S', 7),
    ('1002', 'H01', NULL, 'MEERA NAIR', '1992-07-01', 'Female', '4 BEACH ROAD, KOCHI', 'D01', '2026-12-21', '2026-12-21 15:00', 9, 'S', 7);
